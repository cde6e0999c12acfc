Imports System.IO
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Security
Imports System.Xml
Imports System.Xml.Serialization

Namespace Microsoft.Tools.ServiceModel

    ''' <summary>
    ''' Base of the generated service clients: sends each request as one SOAP message over a request
    ''' channel of the binding and reads the reply back, both written with XmlSerializer.
    ''' </summary>
    Public Class CFClientBase(Of TChannel)

#Region "Nested types"

        ''' <summary>
        ''' Describes one operation for Invoke: its actions, the extra types the serializer must
        ''' know and whether request and reply bodies are wrapped.
        ''' </summary>
        Public Class CFInvokeInfo
            ''' <summary>Action of the request message.</summary>
            Public Property Action As String
            ''' <summary>Action the service gives its reply.</summary>
            Public Property ReplyAction As String
            ''' <summary>Types the serializer must know besides the declared ones.</summary>
            Public Property ExtraTypes As Type()
            ''' <summary>True when the request body is one element wrapping its members.</summary>
            Public Property RequestIsWrapped As Boolean
            ''' <summary>True when the reply body is one element wrapping its members.</summary>
            Public Property ResponseIsWrapped As Boolean
        End Class

#End Region

#Region "Fields"

        Private _binding As Binding
        Private _remoteAddress As EndpointAddress
        Private _parameters As New BindingParameterCollection
        Private _factory As IChannelFactory(Of IRequestChannel)
        Private Shared ReadOnly _serializers As New Dictionary(Of Type, XmlSerializer)

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Keeps the binding and the address; the channel factory is built at the first call.
        ''' </summary>
        Public Sub New(ByVal iBinding As Binding, ByVal iRemoteAddress As EndpointAddress)
            _binding = iBinding
            _remoteAddress = iRemoteAddress
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' Parameters handed to the binding when the channel factory is built.
        ''' </summary>
        Public ReadOnly Property Parameters As BindingParameterCollection
            Get
                Return _parameters
            End Get
        End Property

#End Region

#Region "Public methods"

        ''' <summary>
        ''' True when the binding secures its messages (holds a security binding element).
        ''' </summary>
        Public Shared Function IsSecureMessageBinding(ByVal iBinding As Binding) As Boolean
            Return iBinding.CreateBindingElements().Find(Of SecurityBindingElement)() IsNot Nothing
        End Function

        ''' <summary>
        ''' Adds the message body to the parts protected for the action ("*" for every action).
        ''' </summary>
        Public Shared Sub ApplyProtection(ByVal iAction As String, ByVal iParts As ScopedMessagePartSpecification, ByVal iProtect As Boolean)
            iParts.AddParts(New MessagePartSpecification(iProtect), iAction)
        End Sub

        ''' <summary>
        ''' Closes the channel factory, when one was built.
        ''' </summary>
        Public Sub Close()
            If _factory IsNot Nothing Then _factory.Close()
            _factory = Nothing
        End Sub

#End Region

#Region "Protected methods"

        ''' <summary>
        ''' Sends the request with the operation's action and returns the reply body read as
        ''' TResponse. A SOAP fault is thrown as CFFaultException; transport errors pass through.
        ''' </summary>
        Protected Function Invoke(Of TRequest, TResponse)(ByVal iInfo As CFInvokeInfo, ByVal iRequest As TRequest) As TResponse
            If _factory Is Nothing Then
                _factory = _binding.BuildChannelFactory(Of IRequestChannel)(_parameters)
                _factory.Open()
            End If

            ' request body written with XmlSerializer
            Dim lBody As New MemoryStream
            Using lWriter As XmlWriter = XmlWriter.Create(lBody)
                mGetSerializer(GetType(TRequest), iInfo.ExtraTypes).Serialize(lWriter, iRequest)
            End Using
            lBody.Position = 0
            Dim lRequest As Message = Message.CreateMessage(_binding.MessageVersion, iInfo.Action, XmlReader.Create(lBody))

            Dim lChannel As IRequestChannel = _factory.CreateChannel(_remoteAddress)
            Try
                ' The binding's timeouts are passed on: a factory built from a binding doesn't take them under Mono.
                lChannel.Open(_binding.OpenTimeout)
                Dim lReply As Message = lChannel.Request(lRequest, _binding.SendTimeout)
                If lReply.IsFault Then
                    Dim lFault As MessageFault = MessageFault.CreateFault(lReply, Integer.MaxValue)
                    Throw New CFFaultException(lFault.Reason.GetMatchingTranslation().Text)
                End If
                Using lReader As XmlDictionaryReader = lReply.GetReaderAtBodyContents()
                    Return CType(mGetSerializer(GetType(TResponse), iInfo.ExtraTypes).Deserialize(lReader), TResponse)
                End Using
            Finally
                If lChannel.State = CommunicationState.Opened Then lChannel.Close() Else lChannel.Abort()
            End Try
        End Function

#End Region

#Region "Private methods"

        ''' <summary>
        ''' The serializer of a body type with its operation's extra types, made once: XmlSerializer
        ''' reuses none that it made with extra types, and making one generates code.
        ''' </summary>
        Private Shared Function mGetSerializer(ByVal iType As Type, ByVal iExtraTypes As Type()) As XmlSerializer
            SyncLock _serializers
                Dim lSerializer As XmlSerializer = Nothing
                If Not _serializers.TryGetValue(iType, lSerializer) Then
                    lSerializer = New XmlSerializer(iType, iExtraTypes)
                    _serializers.Add(iType, lSerializer)
                End If
                Return lSerializer
            End SyncLock
        End Function

#End Region

    End Class

End Namespace
