' Builds log item models from a message or an exception, stamping each with a state and a stack
' trace. The message overload records the current call path. The exception overload prefers the
' exception's own trace and falls back to the current path when the exception was never thrown and
' so has no trace.
Option Strict On
Option Explicit On
Option Infer Off
Imports CyleVo.NEnums
Imports CyleVo.NModels
Namespace NControllers
Public Class Item

    Protected Friend Function mCreate(ByVal iState As EState, ByVal iMessage As String) As NModels.Item
        Dim retInstance As NModels.Item = New NModels.Item()
        retInstance.pState = iState
        retInstance.pMessage = iMessage
        retInstance.pStack = Me.mGetStack()
        Return retInstance
    End Function

    Protected Friend Function mCreate(ByVal iState As EState, ByVal iException As Exception) As NModels.Item
        Dim retInstance As NModels.Item = New NModels.Item()
        retInstance.pState = iState
        retInstance.pMessage = iException.Message
        retInstance.pStack = If(iException.StackTrace IsNot Nothing, iException.StackTrace, Me.mGetStack())
        Return retInstance
    End Function

    ''' <summary>
    ''' Returns the StackTrace of the current call path, callers included.
    ''' </summary>
    Private Function mGetStack() As String
        ' The captured frames include this controller and Log.mWrite.
        Return New System.Diagnostics.StackTrace(True).ToString()
    End Function

End Class
End Namespace
