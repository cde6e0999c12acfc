' Returns the current call stack as text, including mGetStack's own frame, or the caught
' exception's stack trace if capturing fails.
Namespace BRIGHT_Framework.NTools.NApplication
  Public Class Stack

#Region "mGetStack"
    Public Shared Function mGetStack() As String

      Dim stackMes As String = Nothing

      Try
        Dim _stackTrace As New StackTrace
        stackMes = _stackTrace.ToString
      Catch ex As Exception
        stackMes = ex.StackTrace
      End Try

      Return stackMes

    End Function
#End Region

  End Class
End Namespace
