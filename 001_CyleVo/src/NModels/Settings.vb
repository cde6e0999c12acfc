' Log configuration holding a target folder and a history count that defaults to 30. mGetFolder
' resolves the folder, falling back to a Log subfolder beside the executing assembly when no
' folder is set, and creates the directory if it is missing.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.IO
Imports System.IO.FileSystemInfo

Namespace NModels
Public Class Settings
    Private _folder As String
    Private _history As Integer = 30

#Region "Controller Code"

    Protected Friend Function mGetFolder() As DirectoryInfo
        Dim retInstance As DirectoryInfo = Nothing
        Dim lPath As String = _folder
        ' Only an unset folder (Nothing) triggers the fallback.
        If (lPath Is Nothing) Then lPath = System.IO.Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase).LocalPath) & "\Log"

        retInstance = New DirectoryInfo(lPath)
        If (Not retInstance.Exists()) Then retInstance.Create()
        Return retInstance
    End Function

#End Region

    Public Property pFolder() As String
        Get
            Return _folder
        End Get
        Set(ByVal Value As String)
            _folder = Value
        End Set
    End Property

    Public Property pHistory() As Int32
        Get
            Return _history
        End Get
        Set(ByVal Value As Int32)
            _history = Value
        End Set
    End Property

End Class
End Namespace
