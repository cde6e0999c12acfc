' Keeps process-wide state for the running application in marker files under a States folder next
' to the executing assembly, along with helpers to launch a program, find the executable and read
' a version. pApplicationRunning reads RUNNING.txt and reports true only when another process
' holds that file locked; it creates the file with the current process id when the file is
' missing. Setting it to true then takes the lock and keeps it in _fileStream.
' pApplicationShutdown writes or deletes SHUTDOWN.txt so another instance can poll for a NORMAL or
' SILENT shutdown request, and clearing that request also releases the running lock. The version
' string is computed once and cached.
Imports BRIGHT_Framework.BS_Tools.BS_System
Imports OpenNETCF.Desktop.Communication
Imports BRIGHT_Framework.NTools
Imports BRIGHT_Framework.NTools.NSystem
Imports System.IO
Imports System.Windows.Forms
Imports OpenNETCF.Net
Imports OpenNETCF.Net.Ras
Imports BRIGHT_Framework.NToolbox
Imports OpenNETCF.IO
Imports BRIGHT_Framework.NToolbox.NStreams
Imports System.Runtime.InteropServices
Imports CyleVo

Namespace BRIGHT_Framework.BS_Tools.BS_System
Public Class Application
    Declare Function GetModuleFileName Lib "coredll.dll" (ByVal hModule As IntPtr, _
    ByVal lpFileName As System.Text.StringBuilder, _
    ByVal nSize As Integer) As Integer


    Public Const NATIVE_ERROR_ALREADY_EXISTS As Int32 = 183
    Private Shared _fileStream As FileStream
    Private Shared _version As String

    ''' <summary>
    ''' Quotes every argument and joins them with spaces after a leading space, so {"a b","c"}
    ''' becomes ' "a b" "c" ', then blocks until the process exits. The result is CInt of a Boolean,
    ''' so it is -1 when the exit code is nonzero and 0 when it is zero.
    ''' </summary>
    Public Shared Function mRunExecutable(ByVal iExecutable As String, ByVal iArguments() As String) As Integer
        Dim lResult As Boolean = True
        Dim lArgumentsString As String = " "
        For Each A As String In iArguments
            lArgumentsString &= """" & A & """ "
        Next
        Dim lProcess As Process = System.Diagnostics.Process.Start(iExecutable, lArgumentsString)
        'Wait for exit
        lProcess.WaitForExit()
        'Check exit code and send true
        lResult = (lProcess.ExitCode <> 0)
        Return CInt(lResult)
    End Function

    ''' <summary>
    ''' Passing IntPtr.Zero to GetModuleFileName asks for the path of the current process's
    ''' executable; the StringBuilder holds at most 255 characters and the returned length is
    ''' ignored.
    ''' </summary>
    Private Shared Function mGetCurrectExecutable() As String
        Dim lResult As String = Nothing

        Dim buf As New System.Text.StringBuilder(255)
        GetModuleFileName(IntPtr.Zero, buf, buf.Capacity)
        lResult = buf.ToString()

        Return lResult
    End Function

    ''' <summary>
    ''' Derives the folder from the executing assembly's CodeBase URI rather than from the process
    ''' executable, so it is the directory of the assembly that holds this class.
    ''' </summary>
    Private Shared Function mGetCurrentFolder()
        Dim lResult As String = Nothing

        Dim currentAssembly As System.Reflection.Assembly
        Dim currentAssemblyDir As String
        currentAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        currentAssemblyDir = System.IO.Path.GetDirectoryName(New Uri(currentAssembly.GetName().CodeBase).LocalPath)
        Dim lUri As New Uri(currentAssemblyDir)
        ' The trailing backslash lets callers append names such as "States\" directly.
        lResult = lUri.LocalPath & "\"

        Return lResult
    End Function

    ''' <summary>
    ''' Runs on every read of pApplicationStates, so the States folder is recreated if it was
    ''' deleted between calls.
    ''' </summary>
    Private Shared Function mGetApplicationStates() As String
        Dim lResult As String = pCurrentFolder & "States\"
        FileSystem.mCreateDirectoryIfNotExists(lResult)
        Return lResult
    End Function

    ''' <summary>
    ''' Opening with FileShare.None fails while another process holds the file or its lock, and that
    ''' failure is the only way the result becomes true; any other open error is also reported as
    ''' running. The Using block closes the stream, so this probe never keeps the lock itself.
    ''' </summary>
    Private Shared Function mGetApplicationRunning() As Boolean
        Dim lResult As Boolean = False

        Dim lFileName As String = pApplicationStates & "RUNNING.txt"
        If IO.File.Exists(lFileName) Then
            Try
                Dim FILE_NAME As String

                FILE_NAME = lFileName

                ' The byte-range lock is what another process sees under Mono; it needs write access.
                Using lFileStream As New FileStream(FILE_NAME, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                    lFileStream.Lock(0, 1)
                End Using
            Catch ex As Exception
                lResult = True
            End Try
        End If

        ' When the file is missing, the first read in a fresh States folder creates RUNNING.txt
        ' with the current process id and returns false.
        If Not IO.File.Exists(lFileName) Then
            Dim objWriter As New System.IO.StreamWriter(lFileName)
            objWriter.WriteLine("////////////////////\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\")
            objWriter.WriteLine("//////////      RUNNING       \\\\\\\\\\\\\\\\\\\\")
            objWriter.WriteLine("////////// CHECK FOR EXISTING \\\\\\\\\\\\\\\\\\\\")
            objWriter.WriteLine("////////////////////\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\")
            objWriter.WriteLine("")
            objWriter.WriteLine("ProcesId=" & Process.GetCurrentProcess.Id)
            objWriter.Flush()
            objWriter.Close()
        End If

        Return lResult
    End Function

    ''' <summary>
    ''' True keeps RUNNING.txt open with FileShare.None and a byte-range lock in _fileStream. Other
    ''' processes detect that held lock in mGetApplicationRunning, so read pApplicationRunning first
    ''' to make sure the file exists. False only releases the lock and leaves the file on disk.
    ''' </summary>
    Private Shared Sub mSetApplicationRunning(ByVal iState As Boolean)
        Dim lFileName As String = pApplicationStates & "RUNNING.txt"
        ' The stream stays open in _fileStream until the setter is given false or the process
        ' ends; an open or lock failure is only logged, and the running state is then left
        ' unclaimed.
        If iState Then
            Try
                _fileStream = New FileStream(lFileName, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                _fileStream.Lock(0, 1)
            Catch ex As Exception
                Log.mWrite(NEnums.EState.WARNING, "Failed creating mutex of '" & mGetCurrectExecutable() & "'.")
            End Try
        End If
        If iState = False Then
            Try
                If _fileStream IsNot Nothing Then _fileStream.Close()
            Catch ex As Exception
                Log.mWrite(NEnums.EState.WARNING, "Failed releasing mutex of '" & mGetCurrectExecutable() & "'.")
            End Try
        End If
    End Sub

    Private Shared Sub mSetApplicationShutdown(ByVal iState As EShutdownAction)
        Dim lFileName As String = pApplicationStates & "SHUTDOWN.txt"
        ' Any action other than NONE creates or overwrites SHUTDOWN.txt with a fixed banner;
        ' SILENT puts "1" on its first line, which mGetApplicationShutdown reads back as SILENT.
        If iState <> EShutdownAction.NONE Then
            Dim lStreamWriter As New StreamWriter(lFileName)
            If iState = EShutdownAction.SILENT Then lStreamWriter.WriteLine("1")
            lStreamWriter.WriteLine("////////////////////\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\")
            lStreamWriter.WriteLine("//////////      SHUTDOWN      \\\\\\\\\\\\\\\\\\\\")
            lStreamWriter.WriteLine("////////// CHECK FOR EXISTING \\\\\\\\\\\\\\\\\\\\")
            lStreamWriter.WriteLine("////////////////////\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\")
            lStreamWriter.Flush()
            lStreamWriter.Close()
        End If

        ' NONE removes the request and, through the pApplicationRunning setter, closes the
        ' RUNNING.txt stream, so other processes stop seeing this one as running.
        If iState = EShutdownAction.NONE Then
            If IO.File.Exists(lFileName) Then IO.File.Delete(lFileName)
            pApplicationRunning = False
        End If
    End Sub

    ''' <summary>
    ''' An existing file means NORMAL unless its first line is exactly "1"; an empty file yields
    ''' Nothing from ReadLine and so gives NORMAL.
    ''' </summary>
    Private Shared Function mGetApplicationShutdown() As EShutdownAction
        Dim lResult As EShutdownAction = EShutdownAction.NONE

        Dim lFileName As String = pApplicationStates & "SHUTDOWN.txt"
        If IO.File.Exists(lFileName) Then
            lResult = EShutdownAction.NORMAL
            Dim lStreamReader As New StreamReader(lFileName)
            If lStreamReader.ReadLine = "1" Then lResult = EShutdownAction.SILENT
            lStreamReader.Close()
        End If

        Return lResult
    End Function

    Private Shared Function mGetVersion() As String
        Dim result As String = ""

        If _version Is Nothing Then
            Try
                Dim assembly As System.Reflection.Assembly
                Dim exeName As String = System.AppDomain.CurrentDomain.FriendlyName
                ' A host process name such as App.vshost.exe is mapped back to App.exe so the real
                ' assembly file is loaded.
                If exeName.EndsWith(".vshost.exe") Then
                    exeName = exeName.Substring(0, exeName.Length - ".vshost.exe".Length) & ".exe"
                End If
                assembly = System.Reflection.Assembly.LoadFrom(IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, exeName))
                Dim lAttributeTypeFullName As String

                lAttributeTypeFullName = "System.Reflection.AssemblyInformationalVersionAttribute"
                Dim customAttributes As IList(Of Object) = assembly.GetCustomAttributes(True).
                    Cast(Of System.Attribute).
                    Where(Function(x) x.GetType().FullName = lAttributeTypeFullName).
                    Select(Function(x) CObj(x)).ToList()

                If customAttributes.Count > 0 Then
                    Dim assemblyInformationalVersionAttribute As System.Reflection.PropertyInfo = customAttributes.First().GetType().GetProperty("InformationalVersion")
                    _version = "v." & assemblyInformationalVersionAttribute.GetValue(customAttributes.First(), Nothing)
                End If

                lAttributeTypeFullName = "System.Reflection.AssemblyFileVersionAttribute"
                customAttributes = assembly.GetCustomAttributes(True).
                    Cast(Of System.Attribute).
                    Where(Function(x) x.GetType().FullName = lAttributeTypeFullName).
                    Select(Function(x) CObj(x)).ToList()

                If customAttributes.Count > 0 Then
                    Dim assemblyInformationalVersionAttribute As System.Reflection.PropertyInfo = customAttributes.First().GetType().GetProperty("Version")
                    _version = "v." & assemblyInformationalVersionAttribute.GetValue(customAttributes.First(), Nothing)
                End If
            Catch ex As Exception
                _version = "-"
            End Try
        End If
        result = _version


        Return result
    End Function

    ''' <summary>
    ''' Values written to and read from SHUTDOWN.txt; only SILENT is marked by the file's content,
    ''' while NORMAL is just the file's presence.
    ''' </summary>
    Public Enum EShutdownAction
        NONE = 0
        NORMAL = 1
        SILENT = 2
    End Enum


    Public Shared ReadOnly Property pCurrentFolder As String
        Get
            Return mGetCurrentFolder()
        End Get
    End Property

    ''' <summary>
    ''' Recomputed on each access: the folder path is resolved and the directory ensured every time.
    ''' </summary>
    Public Shared ReadOnly Property pApplicationStates As String
        Get
            Return mGetApplicationStates()
        End Get
    End Property
    ''' <summary>
    ''' Reading probes RUNNING.txt and may create it, while writing takes or releases the lock, so
    ''' the getter and the setter have different side effects.
    ''' </summary>
    Public Shared Property pApplicationRunning As Boolean
        Get
            Return mGetApplicationRunning()
        End Get
        Set(ByVal value As Boolean)
            mSetApplicationRunning(value)
        End Set
    End Property
    Public Shared Property pApplicationShutdown As EShutdownAction
        Get
            Return mGetApplicationShutdown()
        End Get
        Set(ByVal value As EShutdownAction)
            mSetApplicationShutdown(value)
        End Set
    End Property
    Public Shared ReadOnly Property pVersion As String
        Get
            Return mGetVersion()
        End Get
    End Property

End Class
End Namespace
