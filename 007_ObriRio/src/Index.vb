' Runs the program as an entry point: the first two arguments are stored as the server address and
' port, then a diagnostic window opens if any argument equals "diagnostic" in any casing,
' otherwise an exchange window. Window messages are pumped until that window stops running. A
' result flag, 0 for failure and 1 for success, is written to a state file before the work and
' again after cleanup, so an interrupted run leaves 0 behind. Failures are logged with the
' window's recorded exceptions and test outcomes, and the same flag is returned as the exit code.
Imports BRIGHT_Framework
Imports CyleVo
Imports BRIGHT_Framework.BS_Tools
Imports System.IO

Friend Module Index

#Region "Fields - Private"

    Dim _window As NWindows.General

#End Region

#Region "Methods - Entry Point"

    Public Function Main(ByVal iArguments() As String) As Integer
        ' Convert.ToByte(False) gives 0 and Convert.ToByte(True) gives 1, and these are the only
        ' two values the state ever takes.
        Dim state As Integer = Convert.ToByte(False)

        '
        ' Initialize
        mSetState(state)

        Try
            '
            '
            Settings.pServerAddress = iArguments(0)
            ' These setters write into Settings.ini, so the values persist for later runs and feed
            ' the server and service checks.
            Settings.pServerPort = iArguments(1)

            '
            ' Definition
            Dim arguments As IList(Of String) = New List(Of String)()
            If iArguments IsNot Nothing Then
                For Each argument As String In iArguments
                    ' Lowercased copies are used only for the mode check; the window still
                    ' receives the original arguments.
                    arguments.Add(argument.ToLower)
                Next
            End If

            '
            ' Definition
            If arguments.Contains("diagnostic") Then
                _window = New NWindows.Diagnostic()
            Else
                _window = New NWindows.Exchange()
            End If
            _window.mStart(iArguments)

            '
            ' Wait till completed
            While _window.pRunning
                ' Polling every 100 ms with DoEvents keeps this thread's forms responsive while
                ' the window works.
                Threading.Thread.Sleep(100)

                '
                ' GUI
                System.Windows.Forms.Application.DoEvents()
            End While

            '
            ' Validation
            If _window.pExceptions.Count > 0 Then
                ' Recorded exceptions turn a finished run into a failure, so the catch below
                ' reports them and the state stays 0.
                Throw New Exception("Exceptions raised")
            End If

            '
            ' Finish
            state = Convert.ToByte(True)
        Catch exception As Exception
            '
            ' Compose message
            Dim message As String = ""
            message += vbNewLine & "Exceptions:"
            If _window IsNot Nothing Then
                ' When a window exists, its recorded exceptions are listed instead of the caught
                ' one.
                For Each _exception As Exception In _window.pExceptions
                    message += vbNewLine & _exception.ToString()
                Next
            Else
                message += vbNewLine & exception.ToString()
            End If
            '
            ' Show all tests
            If _window IsNot Nothing AndAlso _window.pTests.pTests IsNot Nothing Then
                message += vbNewLine & "Tests:"
                For Each pair As KeyValuePair(Of NEnums.ETest, Boolean) In _window.pTests.pTests
                    message += vbNewLine & " - " & pair.Key.ToString() & ": " & If(pair.Value, "available", "unavailable")
                Next
            End If

            '
            ' Update
            Log.mWrite(CyleVo.NEnums.EState.FAILED, message)
        End Try

        '
        ' Release
        Try
            If _window IsNot Nothing Then
                _window.Close()

                _window.Dispose()
                _window = Nothing
            End If
        Catch exception As Exception
            '
            ' Nothing yet
        End Try

        '
        ' Update
        mSetState(state)

        Return state
    End Function

    Private Sub mSetState(ByVal iState As Integer)
        Try
            '
            ' Definition
            Dim folder As String = BS_Tools.BS_System.Application.pApplicationStates
            ' The folder is joined to the file name by plain concatenation, so it must already end
            ' in a separator; the StreamWriter overwrites any earlier result.
            Dim file As String = folder & "BS_Result.txt"

            '
            ' Create directory when not found
            BS_Tools.BS_System.FileSystem.mCreateDirectoryIfNotExists(folder)

            '
            ' Validate create or open the file for writing
            Using stream As StreamWriter = New StreamWriter(file)
                stream.WriteLine(iState)
                stream.Flush()
            End Using

            '
            ' Update
            Log.mWrite(CyleVo.NEnums.EState.OK, "State is set to '" & iState & "'.")
        Catch exception As Exception
            Log.mWrite(CyleVo.NEnums.EState.FAILED, exception)
        End Try
    End Sub

#End Region

End Module
