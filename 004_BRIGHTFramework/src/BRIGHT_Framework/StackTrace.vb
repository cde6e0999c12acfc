Namespace BRIGHT_Framework
''' <summary>
'''   Represents a stack trace, which is a list of one or more stack frames.
'''   See <c>System.Diagnostics.StackTrace</c> for further reference.
''' </summary>
Public Class StackTrace

#Region "Public methods"

    ''' <summary>
    ''' <para>   Builds a readable representation of the stack trace.</para>
    ''' </summary>
    ''' <returns>
    ''' <para>   A readable representation of the stack trace.</para>
    ''' </returns>
    Public Overrides Function ToString() As String
        ' Always returns this fixed text. No frames are collected, so no location information is
        ' available on the device.
        Return "StackTrace not supported on PDA."
    End Function

#End Region

End Class
End Namespace
