' Log entry model carrying an id, a creation time, a state, a message, a stack trace and a listing
' of the application's assemblies. The id and time come from field initializers. The constructor
' scans the executing assembly's folder and loads each .dll and .exe to record its name and
' version. XmlInclude lets XML serialization accept the Web subtype wherever an Item is expected.
Option Strict On
Option Explicit On
Option Infer Off
Imports CyleVo.NEnums
Imports System.IO.FileSystemInfo

Namespace NModels
<System.Xml.Serialization.XmlInclude(GetType(NItems.Web))>
Public Class Item
    Private _guid As String = Guid.NewGuid().ToString
    Private _dateTime As Date = Date.Now
    Private _application As String

    Public Sub New()
        Me.mInitApplication()
    End Sub

    Private Sub mInitApplication()
        Try
            ' Starts empty, so a failure anywhere in the scan leaves an empty or partial listing
            ' rather than Nothing.
            _application = ""

            Dim lUrl As Uri = New Uri(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase)
            Dim lFile As System.IO.FileInfo = New System.IO.FileInfo(lUrl.LocalPath)

            For Each ilibs As System.IO.FileInfo In lFile.Directory.GetFiles("*.*")
                Try
                    ' Extensions are compared lower-cased, so .DLL or .Exe also pass, and all
                    ' other files are skipped.
                    If (ilibs.Extension.ToLower <> ".dll") AndAlso (ilibs.Extension.ToLower <> ".exe") Then Continue For
                    Dim lAssembly As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(ilibs.FullName)
                    _application &= ilibs.Name & " (" & lAssembly.GetName().Version.ToString() & ")" & vbCrLf
                Catch ex As Exception
                    ' A file that fails to load still gets an entry, marked FAILED instead of a
                    ' version.
                    _application &= ilibs.Name & " (FAILED)" & vbCrLf
                End Try
            Next

        Catch ex As Exception
        End Try
    End Sub

    Public Property pGUID() As String
        Get
            Return _guid
        End Get
        Set(ByVal Value As String)
            _guid = Value
        End Set
    End Property

    Public Property pDateTime() As Date
        Get
            Return _dateTime
        End Get
        Set(ByVal Value As Date)
            _dateTime = Value
        End Set
    End Property

    Public Property pApplication() As String
        Get
            Return _application
        End Get
        Set(ByVal Value As String)
            _application = Value
        End Set
    End Property

    Public Property pState() As EState
        Get
            Return _state
        End Get
        Set(ByVal Value As EState)
            _state = Value
        End Set
    End Property
    Private _state As EState

    Public Property pMessage() As String
        Get
            Return _message
        End Get
        Set(ByVal Value As String)
            _message = Value
        End Set
    End Property
    Private _message As String

    Public Property pStack() As String
        Get
            Return _stack
        End Get
        Set(ByVal Value As String)
            _stack = Value
        End Set
    End Property
    Private _stack As String

End Class
End Namespace
