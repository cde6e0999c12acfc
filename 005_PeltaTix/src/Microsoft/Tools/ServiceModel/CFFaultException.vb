Imports System.ServiceModel

Namespace Microsoft.Tools.ServiceModel
    ''' <summary>Represents the root class for all faults.</summary>
    Public Class CFFaultException
        Inherits CommunicationException

        Private _faultMessage As String

        ''' <summary>Instantiates a new instance of this class.</summary>
        ''' <param name="faultMessage">Message associated with this instance</param>
        Public Sub New(ByVal faultMessage As String)
            _faultMessage = faultMessage
        End Sub

        ''' <summary>Gets the fault message</summary>
        Public ReadOnly Property FaultMessage() As String
            Get
                Return _faultMessage
            End Get
        End Property
    End Class
End Namespace
