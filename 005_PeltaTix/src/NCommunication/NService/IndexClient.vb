' Client proxy that carries calls of the IIndex service contract over SOAP to a remote endpoint
' and hands each reply back to the caller. Each contract operation is a pair of methods. The
' public method wraps the caller's request object in an operation-specific message type and passes
' it to a private overload. That overload fills a CFInvokeInfo with the action, the reply action
' and the wrapping flags, then calls the inherited Invoke. Construction picks the binding and
' endpoint, then registers signing and encryption requirements for every action when the binding
' uses message security. The shared default endpoint is read only by the parameterless
' constructor.
Namespace NCommunication.NService

    ''' <summary>
    ''' Derives from CFClientBase closed over IIndex, so Invoke, Parameters, IsSecureMessageBinding
    ''' and ApplyProtection all come from the base class. It also implements IIndex itself, so
    ''' callers can hold an instance through the interface. It keeps no per-call state of its own:
    ''' every private overload builds a local CFInvokeInfo, and the only instance setup is the
    ''' protection requirements added during construction. The step-through attribute makes the
    ''' debugger pass over these members when stepping.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")> _
    <System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class IndexClient
        Inherits PeltaTix.Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex)
        Implements PeltaTix.NCommunication.NService.IIndex

        ''' <summary>
        ''' Default endpoint, read only by the parameterless constructor. It is a public shared
        ''' writable field, so assigning a new address changes the target of every IndexClient
        ''' created afterwards with New(). Instances already built are not affected, because they
        ''' received the address object when they were constructed.
        ''' </summary>
        Public Shared EndpointAddress As System.ServiceModel.EndpointAddress = New System.ServiceModel.EndpointAddress("http://localhost:5001/")

        ''' <summary>
        ''' Parameterless construction builds a fresh SOAP 1.1, UTF-8, HTTP binding through
        ''' CreateDefaultBinding and pairs it with the shared EndpointAddress. Everything else is
        ''' left to the two-argument constructor, so both paths register protection requirements in
        ''' exactly the same way.
        ''' </summary>
        Public Sub New()
            ' VB requires Me.New to be the first statement of a constructor. Chaining here keeps
            ' base construction and protection setup in one place.
            Me.New(IndexClient.CreateDefaultBinding(), IndexClient.EndpointAddress)
        End Sub

        ''' <summary>
        ''' Use this overload to reach a different server or to supply a different binding. The
        ''' binding passed here is the one checked for message security. A binding the base class
        ''' reports as secure turns on the per-action protection requirements; any other binding
        ''' leaves Parameters unchanged.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' The base class must be constructed before addProtectionRequirements runs, because
            ' that method writes into the inherited Parameters collection.
            MyBase.New(binding, remoteAddress)
            Me.addProtectionRequirements(binding)
        End Sub

        ''' <summary>
        ''' Transport half of the mIsAvailable pair. It sends an already wrapped mIsAvailableRequest
        ''' and returns the whole mIsAvailableResponse, leaving the unwrapping of the result to the
        ''' public overload. It is private so that callers go through the IIndex signature; the two
        ''' overloads are told apart only by their parameter types.
        ''' </summary>
        Private Function mIsAvailable(ByVal request As PeltaTix.NCommunication.NService.mIsAvailableRequest) As PeltaTix.NCommunication.NService.mIsAvailableResponse
            ' A new CFInvokeInfo is created for each call and is local to it, so settings made for
            ' one operation never leak into another.
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            ' Action that identifies the operation on the wire. The same string is registered for
            ' incoming protection in addProtectionRequirements, so a change here has to be
            ' repeated there or the two will no longer match.
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mIsAvailable"
            ' Extra types passed to the base class along with the request: arrays of the two
            ' DatabaseExecute_Request types. Every operation in this class lists the same pair,
            ' not only mDatabaseExecute, so an operation added without it would be the one
            ' exception.
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            ' Wrapped request: the parameter travels inside an element named for the operation
            ' rather than as a bare body part. This has to match what the service expects, or the
            ' parameter will not be read on the other side.
            inforesult.RequestIsWrapped = True
            ' Reply action expected on the answer. It is the request action with Response
            ' appended, and the same string feeds the outgoing protection list when the binding
            ' carries addressing.
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mIsAvailableResponse"
            ' Wrapped response, mirroring the request flag, so the result is looked for inside the
            ' operation's response element.
            inforesult.ResponseIsWrapped = True
            ' Invoke is generic over the request and response message types, and those type
            ' arguments decide what the reply is read into. Any exception it raises propagates
            ' straight to the caller, since nothing here catches it.
            Dim retVal As PeltaTix.NCommunication.NService.mIsAvailableResponse = Me.Invoke(Of mIsAvailableRequest, mIsAvailableResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' IIndex entry point for mIsAvailable. Unlike every other operation, its argument and
        ''' result are the plain Request and Response types. The caller's object is wrapped by the
        ''' mIsAvailableRequest constructor and sent through the private overload. Only the
        ''' mIsAvailableResult member of the reply is returned, so the caller never sees the
        ''' wrapper.
        ''' </summary>
        Public Function mIsAvailable(ByVal iRequest As PeltaTix.NCommunication.NService.Request) As PeltaTix.NCommunication.NService.Response Implements PeltaTix.NCommunication.NService.IIndex.mIsAvailable
            ' Wrapping happens here rather than in the caller, so users of IIndex deal only with
            ' payload types and never with message wrappers.
            Dim request As PeltaTix.NCommunication.NService.mIsAvailableRequest = New PeltaTix.NCommunication.NService.mIsAvailableRequest(iRequest)
            ' Overload resolution picks the private method because the argument is typed
            ' mIsAvailableRequest, not Request. If both overloads took the same type, this line
            ' would call itself.
            Dim retVal As PeltaTix.NCommunication.NService.mIsAvailableResponse = Me.mIsAvailable(request)
            ' No check is made on the reply. If the result member is Nothing, Nothing reaches the
            ' caller.
            Return retVal.mIsAvailableResult
        End Function

        ''' <summary>
        ''' Sends mAgentDeletePrintDeviceRequest using the same five CFInvokeInfo settings as
        ''' mIsAvailable. Only the action pair and the message types given to Invoke differ, and the
        ''' full response wrapper is returned unchanged.
        ''' </summary>
        Private Function mAgentDeletePrintDevice(ByVal request As PeltaTix.NCommunication.NService.mAgentDeletePrintDeviceRequest) As PeltaTix.NCommunication.NService.mAgentDeletePrintDeviceResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            ' This action and the reply action two lines below are registered as the second
            ' incoming pair and the second outgoing pair in addProtectionRequirements.
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentDeletePrintDevice"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentDeletePrintDeviceResponse"
            inforesult.ResponseIsWrapped = True
            Dim retVal As PeltaTix.NCommunication.NService.mAgentDeletePrintDeviceResponse = Me.Invoke(Of mAgentDeletePrintDeviceRequest, mAgentDeletePrintDeviceResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' Implements IIndex.mAgentDeletePrintDevice: takes an AgentDeletePrintDevice_Request and
        ''' returns the AgentDeletePrintDevice_Response held in mAgentDeletePrintDeviceResult. The
        ''' Implements clause ties the method to the interface member by declaration, so a rename
        ''' keeps the mapping, but changing the parameter or return type breaks it.
        ''' </summary>
        Public Function mAgentDeletePrintDevice(ByVal iRequest As PeltaTix.NCommunication.NService.AgentDeletePrintDevice_Request) As PeltaTix.NCommunication.NService.AgentDeletePrintDevice_Response Implements PeltaTix.NCommunication.NService.IIndex.mAgentDeletePrintDevice
            Dim request As PeltaTix.NCommunication.NService.mAgentDeletePrintDeviceRequest = New PeltaTix.NCommunication.NService.mAgentDeletePrintDeviceRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mAgentDeletePrintDeviceResponse = Me.mAgentDeletePrintDevice(request)
            Return retVal.mAgentDeletePrintDeviceResult
        End Function

        ''' <summary>
        ''' Wire call for deleting a print template. An mAgentDeletePrintTemplateRequest goes out
        ''' under this operation's action, and the reply is read back as
        ''' mAgentDeletePrintTemplateResponse, wrapped in both directions.
        ''' </summary>
        Private Function mAgentDeletePrintTemplate(ByVal request As PeltaTix.NCommunication.NService.mAgentDeletePrintTemplateRequest) As PeltaTix.NCommunication.NService.mAgentDeletePrintTemplateResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentDeletePrintTemplate"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentDeletePrintTemplateResponse"
            inforesult.ResponseIsWrapped = True
            ' The generic arguments name this operation's own request and response types, matching
            ' the declared types of request and retVal, so a copy of a neighbouring method needs
            ' all three changed together.
            Dim retVal As PeltaTix.NCommunication.NService.mAgentDeletePrintTemplateResponse = Me.Invoke(Of mAgentDeletePrintTemplateRequest, mAgentDeletePrintTemplateResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' Caller-facing deletion of a print template. It wraps the
        ''' AgentDeletePrintTemplate_Request, performs the round trip and unwraps
        ''' mAgentDeletePrintTemplateResult. The method returns only after Invoke returns, so the
        ''' calling thread waits for the whole exchange.
        ''' </summary>
        Public Function mAgentDeletePrintTemplate(ByVal iRequest As PeltaTix.NCommunication.NService.AgentDeletePrintTemplate_Request) As PeltaTix.NCommunication.NService.AgentDeletePrintTemplate_Response Implements PeltaTix.NCommunication.NService.IIndex.mAgentDeletePrintTemplate
            Dim request As PeltaTix.NCommunication.NService.mAgentDeletePrintTemplateRequest = New PeltaTix.NCommunication.NService.mAgentDeletePrintTemplateRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mAgentDeletePrintTemplateResponse = Me.mAgentDeletePrintTemplate(request)
            Return retVal.mAgentDeletePrintTemplateResult
        End Function

        ''' <summary>
        ''' Private transport method for deleting a weigh device. Within this class it is reached
        ''' only from its public overload, like every other private overload here.
        ''' </summary>
        Private Function mAgentDeleteWeighDevice(ByVal request As PeltaTix.NCommunication.NService.mAgentDeleteWeighDeviceRequest) As PeltaTix.NCommunication.NService.mAgentDeleteWeighDeviceResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentDeleteWeighDevice"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentDeleteWeighDeviceResponse"
            inforesult.ResponseIsWrapped = True
            ' The retVal variable is returned as is; any reading of its members is left to the
            ' public overload.
            Dim retVal As PeltaTix.NCommunication.NService.mAgentDeleteWeighDeviceResponse = Me.Invoke(Of mAgentDeleteWeighDeviceRequest, mAgentDeleteWeighDeviceResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' Turns the AgentDeleteWeighDevice_Request into the wire message through the
        ''' mAgentDeleteWeighDeviceRequest constructor, so whatever that constructor stores is what
        ''' is sent. The reply's mAgentDeleteWeighDeviceResult is returned as an
        ''' AgentDeleteWeighDevice_Response.
        ''' </summary>
        Public Function mAgentDeleteWeighDevice(ByVal iRequest As PeltaTix.NCommunication.NService.AgentDeleteWeighDevice_Request) As PeltaTix.NCommunication.NService.AgentDeleteWeighDevice_Response Implements PeltaTix.NCommunication.NService.IIndex.mAgentDeleteWeighDevice
            Dim request As PeltaTix.NCommunication.NService.mAgentDeleteWeighDeviceRequest = New PeltaTix.NCommunication.NService.mAgentDeleteWeighDeviceRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mAgentDeleteWeighDeviceResponse = Me.mAgentDeleteWeighDevice(request)
            Return retVal.mAgentDeleteWeighDeviceResult
        End Function

        ''' <summary>
        ''' Round trip for the about query. The request and reply actions set here are the fifth
        ''' pair in each list of addProtectionRequirements.
        ''' </summary>
        Private Function mAgentGetAbout(ByVal request As PeltaTix.NCommunication.NService.mAgentGetAboutRequest) As PeltaTix.NCommunication.NService.mAgentGetAboutResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetAbout"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            ' Both wrapping flags are True for this and every other operation in the class, so
            ' request and reply bodies follow one convention throughout.
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetAboutResponse"
            inforesult.ResponseIsWrapped = True
            Dim retVal As PeltaTix.NCommunication.NService.mAgentGetAboutResponse = Me.Invoke(Of mAgentGetAboutRequest, mAgentGetAboutResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' Returns mAgentGetAboutResult typed as AgentGetAbout_Response. The wrapper object is
        ''' dropped once that member has been read.
        ''' </summary>
        Public Function mAgentGetAbout(ByVal iRequest As PeltaTix.NCommunication.NService.AgentGetAbout_Request) As PeltaTix.NCommunication.NService.AgentGetAbout_Response Implements PeltaTix.NCommunication.NService.IIndex.mAgentGetAbout
            Dim request As PeltaTix.NCommunication.NService.mAgentGetAboutRequest = New PeltaTix.NCommunication.NService.mAgentGetAboutRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mAgentGetAboutResponse = Me.mAgentGetAbout(request)
            Return retVal.mAgentGetAboutResult
        End Function

        ''' <summary>
        ''' Sends mAgentGetClientsRequest and returns mAgentGetClientsResponse. Nothing is cached in
        ''' this class, so every call goes to the server, even two identical calls in a row.
        ''' </summary>
        Private Function mAgentGetClients(ByVal request As PeltaTix.NCommunication.NService.mAgentGetClientsRequest) As PeltaTix.NCommunication.NService.mAgentGetClientsResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetClients"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetClientsResponse"
            inforesult.ResponseIsWrapped = True
            Dim retVal As PeltaTix.NCommunication.NService.mAgentGetClientsResponse = Me.Invoke(Of mAgentGetClientsRequest, mAgentGetClientsResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' Interface method for listing clients. A Nothing iRequest is not checked here; it is
        ''' passed to the mAgentGetClientsRequest constructor as is, and what happens next depends
        ''' on that constructor and on serialization.
        ''' </summary>
        Public Function mAgentGetClients(ByVal iRequest As PeltaTix.NCommunication.NService.AgentGetClients_Request) As PeltaTix.NCommunication.NService.AgentGetClients_Response Implements PeltaTix.NCommunication.NService.IIndex.mAgentGetClients
            Dim request As PeltaTix.NCommunication.NService.mAgentGetClientsRequest = New PeltaTix.NCommunication.NService.mAgentGetClientsRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mAgentGetClientsResponse = Me.mAgentGetClients(request)
            Return retVal.mAgentGetClientsResult
        End Function

        ''' <summary>
        ''' Transport method for fetching print devices. It is configured exactly like its
        ''' neighbours apart from the two action strings and the message types.
        ''' </summary>
        Private Function mAgentGetPrintDevices(ByVal request As PeltaTix.NCommunication.NService.mAgentGetPrintDevicesRequest) As PeltaTix.NCommunication.NService.mAgentGetPrintDevicesResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetPrintDevices"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetPrintDevicesResponse"
            inforesult.ResponseIsWrapped = True
            ' The base class reads the reply into mAgentGetPrintDevicesResponse, with the
            ' ExtraTypes set above passed along in the same CFInvokeInfo.
            Dim retVal As PeltaTix.NCommunication.NService.mAgentGetPrintDevicesResponse = Me.Invoke(Of mAgentGetPrintDevicesRequest, mAgentGetPrintDevicesResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' Public path for AgentGetPrintDevices_Request: wrap the request, send it, and return
        ''' mAgentGetPrintDevicesResult as AgentGetPrintDevices_Response. Failures from the round
        ''' trip surface here as exceptions, not as a special return value.
        ''' </summary>
        Public Function mAgentGetPrintDevices(ByVal iRequest As PeltaTix.NCommunication.NService.AgentGetPrintDevices_Request) As PeltaTix.NCommunication.NService.AgentGetPrintDevices_Response Implements PeltaTix.NCommunication.NService.IIndex.mAgentGetPrintDevices
            Dim request As PeltaTix.NCommunication.NService.mAgentGetPrintDevicesRequest = New PeltaTix.NCommunication.NService.mAgentGetPrintDevicesRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mAgentGetPrintDevicesResponse = Me.mAgentGetPrintDevices(request)
            Return retVal.mAgentGetPrintDevicesResult
        End Function

        ''' <summary>
        ''' Sends the wrapped print-template query. The request action and the reply action differ
        ''' only by the Response suffix, which is how every action pair in this class is formed.
        ''' </summary>
        Private Function mAgentGetPrintTemplates(ByVal request As PeltaTix.NCommunication.NService.mAgentGetPrintTemplatesRequest) As PeltaTix.NCommunication.NService.mAgentGetPrintTemplatesResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetPrintTemplates"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetPrintTemplatesResponse"
            inforesult.ResponseIsWrapped = True
            ' One Invoke per call with no retry, so a transport failure ends the call at this
            ' line.
            Dim retVal As PeltaTix.NCommunication.NService.mAgentGetPrintTemplatesResponse = Me.Invoke(Of mAgentGetPrintTemplatesRequest, mAgentGetPrintTemplatesResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' IIndex implementation returning the AgentGetPrintTemplates_Response held in
        ''' mAgentGetPrintTemplatesResult. Callers that need more than the result cannot reach the
        ''' wrapper, because it never leaves this class.
        ''' </summary>
        Public Function mAgentGetPrintTemplates(ByVal iRequest As PeltaTix.NCommunication.NService.AgentGetPrintTemplates_Request) As PeltaTix.NCommunication.NService.AgentGetPrintTemplates_Response Implements PeltaTix.NCommunication.NService.IIndex.mAgentGetPrintTemplates
            Dim request As PeltaTix.NCommunication.NService.mAgentGetPrintTemplatesRequest = New PeltaTix.NCommunication.NService.mAgentGetPrintTemplatesRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mAgentGetPrintTemplatesResponse = Me.mAgentGetPrintTemplates(request)
            Return retVal.mAgentGetPrintTemplatesResult
        End Function

        ''' <summary>
        ''' Transport method for mAgentGetRequests. It uses the same ExtraTypes as every other
        ''' operation even though its own message types differ.
        ''' </summary>
        Private Function mAgentGetRequests(ByVal request As PeltaTix.NCommunication.NService.mAgentGetRequestsRequest) As PeltaTix.NCommunication.NService.mAgentGetRequestsResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetRequests"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetRequestsResponse"
            inforesult.ResponseIsWrapped = True
            ' Typed round trip: mAgentGetRequestsRequest is sent and mAgentGetRequestsResponse is
            ' expected back under the reply action set above.
            Dim retVal As PeltaTix.NCommunication.NService.mAgentGetRequestsResponse = Me.Invoke(Of mAgentGetRequestsRequest, mAgentGetRequestsResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' Wraps an AgentGetRequests_Request and returns the AgentGetRequests_Response found in
        ''' mAgentGetRequestsResult. Like every public method here, it adds no validation or
        ''' conversion beyond that wrapping and unwrapping.
        ''' </summary>
        Public Function mAgentGetRequests(ByVal iRequest As PeltaTix.NCommunication.NService.AgentGetRequests_Request) As PeltaTix.NCommunication.NService.AgentGetRequests_Response Implements PeltaTix.NCommunication.NService.IIndex.mAgentGetRequests
            Dim request As PeltaTix.NCommunication.NService.mAgentGetRequestsRequest = New PeltaTix.NCommunication.NService.mAgentGetRequestsRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mAgentGetRequestsResponse = Me.mAgentGetRequests(request)
            Return retVal.mAgentGetRequestsResult
        End Function

        ''' <summary>
        ''' Wire call that reads settings. It is the tenth operation, and its action strings are the
        ''' tenth incoming and outgoing pairs in addProtectionRequirements.
        ''' </summary>
        Private Function mAgentGetSettings(ByVal request As PeltaTix.NCommunication.NService.mAgentGetSettingsRequest) As PeltaTix.NCommunication.NService.mAgentGetSettingsResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            ' Action string for reading settings. mAgentSaveSettings further down uses a separate
            ' action, so the two cannot be confused on the wire.
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetSettings"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetSettingsResponse"
            inforesult.ResponseIsWrapped = True
            Dim retVal As PeltaTix.NCommunication.NService.mAgentGetSettingsResponse = Me.Invoke(Of mAgentGetSettingsRequest, mAgentGetSettingsResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' Returns the AgentGetSettings_Response taken from mAgentGetSettingsResult. Pair it with
        ''' mAgentSaveSettings when a read-modify-write is needed; this class holds nothing between
        ''' the two calls.
        ''' </summary>
        Public Function mAgentGetSettings(ByVal iRequest As PeltaTix.NCommunication.NService.AgentGetSettings_Request) As PeltaTix.NCommunication.NService.AgentGetSettings_Response Implements PeltaTix.NCommunication.NService.IIndex.mAgentGetSettings
            Dim request As PeltaTix.NCommunication.NService.mAgentGetSettingsRequest = New PeltaTix.NCommunication.NService.mAgentGetSettingsRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mAgentGetSettingsResponse = Me.mAgentGetSettings(request)
            Return retVal.mAgentGetSettingsResult
        End Function

        ''' <summary>
        ''' Sends mAgentGetWeighDevicesRequest and returns the complete
        ''' mAgentGetWeighDevicesResponse. The last of the Get operations before the Save group.
        ''' </summary>
        Private Function mAgentGetWeighDevices(ByVal request As PeltaTix.NCommunication.NService.mAgentGetWeighDevicesRequest) As PeltaTix.NCommunication.NService.mAgentGetWeighDevicesResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetWeighDevices"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetWeighDevicesResponse"
            inforesult.ResponseIsWrapped = True
            ' The request object is used only for this one call and is not kept afterwards.
            Dim retVal As PeltaTix.NCommunication.NService.mAgentGetWeighDevicesResponse = Me.Invoke(Of mAgentGetWeighDevicesRequest, mAgentGetWeighDevicesResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' Interface method for listing weigh devices. It unwraps mAgentGetWeighDevicesResult into
        ''' AgentGetWeighDevices_Response, with no check for a missing result.
        ''' </summary>
        Public Function mAgentGetWeighDevices(ByVal iRequest As PeltaTix.NCommunication.NService.AgentGetWeighDevices_Request) As PeltaTix.NCommunication.NService.AgentGetWeighDevices_Response Implements PeltaTix.NCommunication.NService.IIndex.mAgentGetWeighDevices
            Dim request As PeltaTix.NCommunication.NService.mAgentGetWeighDevicesRequest = New PeltaTix.NCommunication.NService.mAgentGetWeighDevicesRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mAgentGetWeighDevicesResponse = Me.mAgentGetWeighDevices(request)
            Return retVal.mAgentGetWeighDevicesResult
        End Function

        ''' <summary>
        ''' Transport method for saving a print device, the first of the four save operations. Its
        ''' actions are the twelfth pair registered for protection.
        ''' </summary>
        Private Function mAgentSavePrintDevice(ByVal request As PeltaTix.NCommunication.NService.mAgentSavePrintDeviceRequest) As PeltaTix.NCommunication.NService.mAgentSavePrintDeviceResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSavePrintDevice"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSavePrintDeviceResponse"
            inforesult.ResponseIsWrapped = True
            ' Any fault reply that the base class turns into an exception leaves this method here,
            ' before retVal is assigned.
            Dim retVal As PeltaTix.NCommunication.NService.mAgentSavePrintDeviceResponse = Me.Invoke(Of mAgentSavePrintDeviceRequest, mAgentSavePrintDeviceResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' Wraps AgentSavePrintDevice_Request, sends it and returns the
        ''' AgentSavePrintDevice_Response from mAgentSavePrintDeviceResult. Whether a save succeeded
        ''' can only be learned from that response or from an exception, since this method adds no
        ''' status of its own.
        ''' </summary>
        Public Function mAgentSavePrintDevice(ByVal iRequest As PeltaTix.NCommunication.NService.AgentSavePrintDevice_Request) As PeltaTix.NCommunication.NService.AgentSavePrintDevice_Response Implements PeltaTix.NCommunication.NService.IIndex.mAgentSavePrintDevice
            Dim request As PeltaTix.NCommunication.NService.mAgentSavePrintDeviceRequest = New PeltaTix.NCommunication.NService.mAgentSavePrintDeviceRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mAgentSavePrintDeviceResponse = Me.mAgentSavePrintDevice(request)
            Return retVal.mAgentSavePrintDeviceResult
        End Function

        ''' <summary>
        ''' Wire call for saving a print template, set up like its neighbours; only the action pair
        ''' and the message types change.
        ''' </summary>
        Private Function mAgentSavePrintTemplate(ByVal request As PeltaTix.NCommunication.NService.mAgentSavePrintTemplateRequest) As PeltaTix.NCommunication.NService.mAgentSavePrintTemplateResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            ' Save action for templates, distinct from the delete and get actions for templates
            ' declared earlier.
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSavePrintTemplate"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSavePrintTemplateResponse"
            inforesult.ResponseIsWrapped = True
            Dim retVal As PeltaTix.NCommunication.NService.mAgentSavePrintTemplateResponse = Me.Invoke(Of mAgentSavePrintTemplateRequest, mAgentSavePrintTemplateResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' IIndex member taking AgentSavePrintTemplate_Request and returning
        ''' AgentSavePrintTemplate_Response via mAgentSavePrintTemplateResult. Calling it twice
        ''' sends two separate save requests; nothing here removes duplicates.
        ''' </summary>
        Public Function mAgentSavePrintTemplate(ByVal iRequest As PeltaTix.NCommunication.NService.AgentSavePrintTemplate_Request) As PeltaTix.NCommunication.NService.AgentSavePrintTemplate_Response Implements PeltaTix.NCommunication.NService.IIndex.mAgentSavePrintTemplate
            Dim request As PeltaTix.NCommunication.NService.mAgentSavePrintTemplateRequest = New PeltaTix.NCommunication.NService.mAgentSavePrintTemplateRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mAgentSavePrintTemplateResponse = Me.mAgentSavePrintTemplate(request)
            Return retVal.mAgentSavePrintTemplateResult
        End Function

        ''' <summary>
        ''' Sends the wrapped settings to be saved. It is the fourteenth operation in both the
        ''' method order and the protection lists.
        ''' </summary>
        Private Function mAgentSaveSettings(ByVal request As PeltaTix.NCommunication.NService.mAgentSaveSettingsRequest) As PeltaTix.NCommunication.NService.mAgentSaveSettingsResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSaveSettings"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSaveSettingsResponse"
            inforesult.ResponseIsWrapped = True
            ' Reply handling is the same as for reading settings: the whole
            ' mAgentSaveSettingsResponse comes back, and the public overload extracts the result.
            Dim retVal As PeltaTix.NCommunication.NService.mAgentSaveSettingsResponse = Me.Invoke(Of mAgentSaveSettingsRequest, mAgentSaveSettingsResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' Wraps an AgentSaveSettings_Request and returns mAgentSaveSettingsResult as
        ''' AgentSaveSettings_Response. The request object is handed to the wrapper constructor, not
        ''' copied by this method.
        ''' </summary>
        Public Function mAgentSaveSettings(ByVal iRequest As PeltaTix.NCommunication.NService.AgentSaveSettings_Request) As PeltaTix.NCommunication.NService.AgentSaveSettings_Response Implements PeltaTix.NCommunication.NService.IIndex.mAgentSaveSettings
            Dim request As PeltaTix.NCommunication.NService.mAgentSaveSettingsRequest = New PeltaTix.NCommunication.NService.mAgentSaveSettingsRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mAgentSaveSettingsResponse = Me.mAgentSaveSettings(request)
            Return retVal.mAgentSaveSettingsResult
        End Function

        ''' <summary>
        ''' Transport method for saving a weigh device, the last of the save operations. Its actions
        ''' are the fifteenth pair registered for protection.
        ''' </summary>
        Private Function mAgentSaveWeighDevice(ByVal request As PeltaTix.NCommunication.NService.mAgentSaveWeighDeviceRequest) As PeltaTix.NCommunication.NService.mAgentSaveWeighDeviceResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSaveWeighDevice"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSaveWeighDeviceResponse"
            inforesult.ResponseIsWrapped = True
            ' Invoke receives the fifteenth operation's info and request. The generic arguments
            ' must stay mAgentSaveWeighDeviceRequest and mAgentSaveWeighDeviceResponse to match
            ' the variables around them.
            Dim retVal As PeltaTix.NCommunication.NService.mAgentSaveWeighDeviceResponse = Me.Invoke(Of mAgentSaveWeighDeviceRequest, mAgentSaveWeighDeviceResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' Public save for weigh devices: wrap AgentSaveWeighDevice_Request, perform the call and
        ''' return the AgentSaveWeighDevice_Response from mAgentSaveWeighDeviceResult.
        ''' </summary>
        Public Function mAgentSaveWeighDevice(ByVal iRequest As PeltaTix.NCommunication.NService.AgentSaveWeighDevice_Request) As PeltaTix.NCommunication.NService.AgentSaveWeighDevice_Response Implements PeltaTix.NCommunication.NService.IIndex.mAgentSaveWeighDevice
            Dim request As PeltaTix.NCommunication.NService.mAgentSaveWeighDeviceRequest = New PeltaTix.NCommunication.NService.mAgentSaveWeighDeviceRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mAgentSaveWeighDeviceResponse = Me.mAgentSaveWeighDevice(request)
            Return retVal.mAgentSaveWeighDeviceResult
        End Function

        ''' <summary>
        ''' Sends mAgentGetDatabasesRequest. It follows the save group in declaration order, and
        ''' that order is repeated in addProtectionRequirements, where it is the sixteenth pair.
        ''' </summary>
        Private Function mAgentGetDatabases(ByVal request As PeltaTix.NCommunication.NService.mAgentGetDatabasesRequest) As PeltaTix.NCommunication.NService.mAgentGetDatabasesResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetDatabases"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetDatabasesResponse"
            inforesult.ResponseIsWrapped = True
            ' The reply comes back as mAgentGetDatabasesResponse and is returned without
            ' inspection.
            Dim retVal As PeltaTix.NCommunication.NService.mAgentGetDatabasesResponse = Me.Invoke(Of mAgentGetDatabasesRequest, mAgentGetDatabasesResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' Returns the AgentGetDatabases_Response carried in mAgentGetDatabasesResult.
        ''' mDatabaseExecute is a separate operation with its own action, so this call only covers
        ''' what its own response returns.
        ''' </summary>
        Public Function mAgentGetDatabases(ByVal iRequest As PeltaTix.NCommunication.NService.AgentGetDatabases_Request) As PeltaTix.NCommunication.NService.AgentGetDatabases_Response Implements PeltaTix.NCommunication.NService.IIndex.mAgentGetDatabases
            Dim request As PeltaTix.NCommunication.NService.mAgentGetDatabasesRequest = New PeltaTix.NCommunication.NService.mAgentGetDatabasesRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mAgentGetDatabasesResponse = Me.mAgentGetDatabases(request)
            Return retVal.mAgentGetDatabasesResult
        End Function

        ''' <summary>
        ''' Transport method for file information, the first of four file operations. They share one
        ''' configuration and differ only in action and message types.
        ''' </summary>
        Private Function mFileInfo(ByVal request As PeltaTix.NCommunication.NService.mFileInfoRequest) As PeltaTix.NCommunication.NService.mFileInfoResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileInfo"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileInfoResponse"
            inforesult.ResponseIsWrapped = True
            ' With the default binding, the message is text-encoded SOAP 1.1, so whatever the
            ' payload carries travels inside the XML body.
            Dim retVal As PeltaTix.NCommunication.NService.mFileInfoResponse = Me.Invoke(Of mFileInfoRequest, mFileInfoResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' Wraps FileInfo_Request and returns the FileInfo_Response held in mFileInfoResult. Note
        ''' that the wrapper type is named mFileInfoRequest, while the payload type is
        ''' FileInfo_Request.
        ''' </summary>
        Public Function mFileInfo(ByVal iRequest As PeltaTix.NCommunication.NService.FileInfo_Request) As PeltaTix.NCommunication.NService.FileInfo_Response Implements PeltaTix.NCommunication.NService.IIndex.mFileInfo
            Dim request As PeltaTix.NCommunication.NService.mFileInfoRequest = New PeltaTix.NCommunication.NService.mFileInfoRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mFileInfoResponse = Me.mFileInfo(request)
            Return retVal.mFileInfoResult
        End Function

        ''' <summary>
        ''' Sends the wrapped file-list request and returns mFileListResponse in full. Like the
        ''' others, it gives no paging or streaming of its own; the whole reply is one message.
        ''' </summary>
        Private Function mFileList(ByVal request As PeltaTix.NCommunication.NService.mFileListRequest) As PeltaTix.NCommunication.NService.mFileListResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileList"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileListResponse"
            inforesult.ResponseIsWrapped = True
            ' A single Invoke per call, so the full list has to arrive in one reply.
            Dim retVal As PeltaTix.NCommunication.NService.mFileListResponse = Me.Invoke(Of mFileListRequest, mFileListResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' IIndex member for listing files. It wraps FileList_Request and unwraps mFileListResult
        ''' into FileList_Response.
        ''' </summary>
        Public Function mFileList(ByVal iRequest As PeltaTix.NCommunication.NService.FileList_Request) As PeltaTix.NCommunication.NService.FileList_Response Implements PeltaTix.NCommunication.NService.IIndex.mFileList
            Dim request As PeltaTix.NCommunication.NService.mFileListRequest = New PeltaTix.NCommunication.NService.mFileListRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mFileListResponse = Me.mFileList(request)
            Return retVal.mFileListResult
        End Function

        ''' <summary>
        ''' Transport method for the file-to-client operation. The request and the reply are each
        ''' one SOAP message, sent through the same Invoke path as every small call.
        ''' </summary>
        Private Function mFileToClient(ByVal request As PeltaTix.NCommunication.NService.mFileToClientRequest) As PeltaTix.NCommunication.NService.mFileToClientResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileToClient"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileToClientResponse"
            inforesult.ResponseIsWrapped = True
            ' The reply body is read into mFileToClientResponse in one step; this class adds no
            ' chunking.
            Dim retVal As PeltaTix.NCommunication.NService.mFileToClientResponse = Me.Invoke(Of mFileToClientRequest, mFileToClientResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' Returns FileToClient_Response from mFileToClientResult. Whatever file content the
        ''' response holds reaches the caller only through that member.
        ''' </summary>
        Public Function mFileToClient(ByVal iRequest As PeltaTix.NCommunication.NService.FileToClient_Request) As PeltaTix.NCommunication.NService.FileToClient_Response Implements PeltaTix.NCommunication.NService.IIndex.mFileToClient
            Dim request As PeltaTix.NCommunication.NService.mFileToClientRequest = New PeltaTix.NCommunication.NService.mFileToClientRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mFileToClientResponse = Me.mFileToClient(request)
            Return retVal.mFileToClientResult
        End Function

        ''' <summary>
        ''' Transport method for the file-to-server operation. The outgoing payload is wrapped in
        ''' mFileToServerRequest and sent under this operation's action.
        ''' </summary>
        Private Function mFileToServer(ByVal request As PeltaTix.NCommunication.NService.mFileToServerRequest) As PeltaTix.NCommunication.NService.mFileToServerResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileToServer"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileToServerResponse"
            inforesult.ResponseIsWrapped = True
            ' The whole request goes out in this one Invoke, so its size is bounded by what the
            ' binding and the server accept for a single message.
            Dim retVal As PeltaTix.NCommunication.NService.mFileToServerResponse = Me.Invoke(Of mFileToServerRequest, mFileToServerResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' Wraps FileToServer_Request and returns the FileToServer_Response from
        ''' mFileToServerResult. Sending the same request twice produces two independent calls.
        ''' </summary>
        Public Function mFileToServer(ByVal iRequest As PeltaTix.NCommunication.NService.FileToServer_Request) As PeltaTix.NCommunication.NService.FileToServer_Response Implements PeltaTix.NCommunication.NService.IIndex.mFileToServer
            Dim request As PeltaTix.NCommunication.NService.mFileToServerRequest = New PeltaTix.NCommunication.NService.mFileToServerRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mFileToServerResponse = Me.mFileToServer(request)
            Return retVal.mFileToServerResult
        End Function

        ''' <summary>
        ''' Sends a print job. It is the twenty-first operation, and its action pair sits in the
        ''' same position in both protection lists.
        ''' </summary>
        Private Function mPrintJob(ByVal request As PeltaTix.NCommunication.NService.mPrintJobRequest) As PeltaTix.NCommunication.NService.mPrintJobResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mPrintJob"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mPrintJobResponse"
            inforesult.ResponseIsWrapped = True
            ' Invoke returns only after the reply arrives, so this method waits for the server's
            ' answer to the print request.
            Dim retVal As PeltaTix.NCommunication.NService.mPrintJobResponse = Me.Invoke(Of mPrintJobRequest, mPrintJobResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' IIndex member taking PrintJob_Request and returning PrintJob_Response via
        ''' mPrintJobResult, with no local queueing.
        ''' </summary>
        Public Function mPrintJob(ByVal iRequest As PeltaTix.NCommunication.NService.PrintJob_Request) As PeltaTix.NCommunication.NService.PrintJob_Response Implements PeltaTix.NCommunication.NService.IIndex.mPrintJob
            Dim request As PeltaTix.NCommunication.NService.mPrintJobRequest = New PeltaTix.NCommunication.NService.mPrintJobRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mPrintJobResponse = Me.mPrintJob(request)
            Return retVal.mPrintJobResult
        End Function

        ''' <summary>
        ''' Transport method for closing a session. This class stores nothing about sessions, so
        ''' closing affects only what the server does with the request.
        ''' </summary>
        Private Function mSessionClose(ByVal request As PeltaTix.NCommunication.NService.mSessionCloseRequest) As PeltaTix.NCommunication.NService.mSessionCloseResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mSessionClose"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mSessionCloseResponse"
            inforesult.ResponseIsWrapped = True
            ' The close request is sent like any other call; nothing here blocks further calls on
            ' this instance afterwards.
            Dim retVal As PeltaTix.NCommunication.NService.mSessionCloseResponse = Me.Invoke(Of mSessionCloseRequest, mSessionCloseResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' Wraps SessionClose_Request and returns SessionClose_Response from mSessionCloseResult.
        ''' Any value that ties this call to an earlier mSessionOpen has to be supplied by the
        ''' caller in the request.
        ''' </summary>
        Public Function mSessionClose(ByVal iRequest As PeltaTix.NCommunication.NService.SessionClose_Request) As PeltaTix.NCommunication.NService.SessionClose_Response Implements PeltaTix.NCommunication.NService.IIndex.mSessionClose
            Dim request As PeltaTix.NCommunication.NService.mSessionCloseRequest = New PeltaTix.NCommunication.NService.mSessionCloseRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mSessionCloseResponse = Me.mSessionClose(request)
            Return retVal.mSessionCloseResult
        End Function

        ''' <summary>
        ''' Transport method for opening a session, declared after mSessionClose, and that order is
        ''' kept in the protection lists.
        ''' </summary>
        Private Function mSessionOpen(ByVal request As PeltaTix.NCommunication.NService.mSessionOpenRequest) As PeltaTix.NCommunication.NService.mSessionOpenResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mSessionOpen"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mSessionOpenResponse"
            inforesult.ResponseIsWrapped = True
            ' The reply is returned as mSessionOpenResponse without being examined, so nothing
            ' from it is stored on this instance.
            Dim retVal As PeltaTix.NCommunication.NService.mSessionOpenResponse = Me.Invoke(Of mSessionOpenRequest, mSessionOpenResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' Returns SessionOpen_Response from mSessionOpenResult. This class keeps no field for it,
        ''' so whatever the server returns to identify the session must be held by the caller.
        ''' </summary>
        Public Function mSessionOpen(ByVal iRequest As PeltaTix.NCommunication.NService.SessionOpen_Request) As PeltaTix.NCommunication.NService.SessionOpen_Response Implements PeltaTix.NCommunication.NService.IIndex.mSessionOpen
            Dim request As PeltaTix.NCommunication.NService.mSessionOpenRequest = New PeltaTix.NCommunication.NService.mSessionOpenRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mSessionOpenResponse = Me.mSessionOpen(request)
            Return retVal.mSessionOpenResult
        End Function

        ''' <summary>
        ''' Transport method for a weighing measurement, the twenty-fourth operation. It uses the
        ''' same ExtraTypes and wrapping flags as the rest.
        ''' </summary>
        Private Function mWeighMeasurement(ByVal request As PeltaTix.NCommunication.NService.mWeighMeasurementRequest) As PeltaTix.NCommunication.NService.mWeighMeasurementResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mWeighMeasurement"
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mWeighMeasurementResponse"
            inforesult.ResponseIsWrapped = True
            ' A synchronous round trip: the caller's thread waits here until the measurement reply
            ' arrives or an exception is raised.
            Dim retVal As PeltaTix.NCommunication.NService.mWeighMeasurementResponse = Me.Invoke(Of mWeighMeasurementRequest, mWeighMeasurementResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' IIndex member that wraps WeighMeasurement_Request and returns the
        ''' WeighMeasurement_Response carried in mWeighMeasurementResult.
        ''' </summary>
        Public Function mWeighMeasurement(ByVal iRequest As PeltaTix.NCommunication.NService.WeighMeasurement_Request) As PeltaTix.NCommunication.NService.WeighMeasurement_Response Implements PeltaTix.NCommunication.NService.IIndex.mWeighMeasurement
            Dim request As PeltaTix.NCommunication.NService.mWeighMeasurementRequest = New PeltaTix.NCommunication.NService.mWeighMeasurementRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mWeighMeasurementResponse = Me.mWeighMeasurement(request)
            Return retVal.mWeighMeasurementResult
        End Function

        ''' <summary>
        ''' Transport method for mDatabaseExecute, the last operation. The two array types in
        ''' ExtraTypes are named after this operation's request family, although every other
        ''' operation lists them too.
        ''' </summary>
        Private Function mDatabaseExecute(ByVal request As PeltaTix.NCommunication.NService.mDatabaseExecuteRequest) As PeltaTix.NCommunication.NService.mDatabaseExecuteResponse
            Dim inforesult As Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo = New Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).CFInvokeInfo
            inforesult.Action = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mDatabaseExecute"
            ' Same ExtraTypes as everywhere else: arrays of DatabaseExecute_Request_BaseAction and
            ' DatabaseExecute_Request_WhereCondition, given as extra types with this request.
            inforesult.ExtraTypes = New System.Type() {GetType(DatabaseExecute_Request_BaseAction()), GetType(DatabaseExecute_Request_WhereCondition())}
            inforesult.RequestIsWrapped = True
            inforesult.ReplyAction = "http://www.vendor.example/BRIGHT-Mobile/IIndex/mDatabaseExecuteResponse"
            inforesult.ResponseIsWrapped = True
            ' The reply is read into mDatabaseExecuteResponse, and its result member is left for
            ' the public overload to take out.
            Dim retVal As PeltaTix.NCommunication.NService.mDatabaseExecuteResponse = Me.Invoke(Of mDatabaseExecuteRequest, mDatabaseExecuteResponse)(inforesult, request)
            Return retVal
        End Function

        ''' <summary>
        ''' Wraps DatabaseExecute_Request and returns the DatabaseExecute_Response held in
        ''' mDatabaseExecuteResult. No transaction or batching is added here; each call is one
        ''' request and one reply.
        ''' </summary>
        Public Function mDatabaseExecute(ByVal iRequest As PeltaTix.NCommunication.NService.DatabaseExecute_Request) As PeltaTix.NCommunication.NService.DatabaseExecute_Response Implements PeltaTix.NCommunication.NService.IIndex.mDatabaseExecute
            Dim request As PeltaTix.NCommunication.NService.mDatabaseExecuteRequest = New PeltaTix.NCommunication.NService.mDatabaseExecuteRequest(iRequest)
            Dim retVal As PeltaTix.NCommunication.NService.mDatabaseExecuteResponse = Me.mDatabaseExecute(request)
            Return retVal.mDatabaseExecuteResult
        End Function

        ''' <summary>
        ''' Builds the binding used by the parameterless constructor: a CustomBinding with two
        ''' elements, text message encoding (SOAP 1.1, UTF-8) over HTTP transport. A new instance is
        ''' returned on each call, so no two clients share a binding object. No security element is
        ''' added.
        ''' </summary>
        Public Shared Function CreateDefaultBinding() As System.ServiceModel.Channels.Binding
            Dim result As System.ServiceModel.Channels.CustomBinding = New System.ServiceModel.Channels.CustomBinding
            ' The encoding element is added before the transport because a CustomBinding needs its
            ' transport as the last element; swapping these two lines would leave no transport at
            ' the end. MessageVersion.Soap11 carries AddressingVersion.None.
            result.Elements.Add(New System.ServiceModel.Channels.TextMessageEncodingBindingElement(System.ServiceModel.Channels.MessageVersion.Soap11, System.Text.Encoding.UTF8))
            ' HttpTransportBindingElement serves the http scheme with default settings. Pointing
            ' this binding at an https address would need HttpsTransportBindingElement instead.
            result.Elements.Add(New System.ServiceModel.Channels.HttpTransportBindingElement)
            Return result
        End Function

        ''' <summary>
        ''' Records which message parts must be signed and encrypted, per action, but only when the
        ''' base class reports the binding as using message security. For each of the 25 operations,
        ''' the request action is added to the incoming signature and encryption parts. Replies go
        ''' to the outgoing lists, either per reply action or under one wildcard. The finished set
        ''' is added to Parameters.
        ''' </summary>
        Private Sub addProtectionRequirements(ByVal binding As System.ServiceModel.Channels.Binding)
            ' Guard: for a binding that is not reported as secure, the method returns before
            ' creating anything, and Parameters gains no entry. The default binding from
            ' CreateDefaultBinding has only encoding and transport elements.
            If Not (Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).IsSecureMessageBinding(binding)) Then
                Return
            End If
            ' One ChannelProtectionRequirements object collects every entry below. Each
            ' ApplyProtection call names an action and a target part collection, and all calls in
            ' this method pass True as the last argument.
            Dim requirements As System.ServiceModel.Security.ChannelProtectionRequirements = New System.ServiceModel.Security.ChannelProtectionRequirements()
            ' Incoming entries come two per operation, signature then encryption, keyed by the
            ' request action strings used in the private overloads; 25 operations give 50 calls.
            ' Adding an operation means adding its action here as well as in its CFInvokeInfo.
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mIsAvailable", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mIsAvailable", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentDeletePrintDevice", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentDeletePrintDevice", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentDeletePrintTemplate", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentDeletePrintTemplate", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentDeleteWeighDevice", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentDeleteWeighDevice", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetAbout", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetAbout", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetClients", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetClients", requirements.IncomingEncryptionParts, True)
            ' The pairs follow the declaration order of the methods above, so the seventh pair
            ' belongs to mAgentGetPrintDevices. Comparing the two orders is the quickest way to
            ' find an action that was left out.
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetPrintDevices", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetPrintDevices", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetPrintTemplates", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetPrintTemplates", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetRequests", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetRequests", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetSettings", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetSettings", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetWeighDevices", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetWeighDevices", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSavePrintDevice", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSavePrintDevice", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSavePrintTemplate", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSavePrintTemplate", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSaveSettings", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSaveSettings", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSaveWeighDevice", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSaveWeighDevice", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetDatabases", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetDatabases", requirements.IncomingEncryptionParts, True)
            ' The four file operations begin here, in the same order as their methods: info, list,
            ' to client, to server.
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileInfo", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileInfo", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileList", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileList", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileToClient", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileToClient", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileToServer", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileToServer", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mPrintJob", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mPrintJob", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mSessionClose", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mSessionClose", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mSessionOpen", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mSessionOpen", requirements.IncomingEncryptionParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mWeighMeasurement", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mWeighMeasurement", requirements.IncomingEncryptionParts, True)
            ' Last incoming pair, for mDatabaseExecute, completing the 50 incoming calls before
            ' the outgoing side is decided.
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mDatabaseExecute", requirements.IncomingSignatureParts, True)
            Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mDatabaseExecute", requirements.IncomingEncryptionParts, True)
            ' Outgoing parts depend on whether the binding's message version carries addressing;
            ' ReferenceEquals compares against the shared AddressingVersion.None instance.
            ' Example: the default binding uses MessageVersion.Soap11, whose addressing is None,
            ' so it would take the wildcard branch, while a message version with addressing takes
            ' the per-reply-action branch.
            If Object.ReferenceEquals(binding.MessageVersion.Addressing, System.ServiceModel.Channels.AddressingVersion.None) Then
                ' With no addressing, one wildcard action covers every outgoing message. The
                ' result is two entries in total, one for signatures and one for encryption,
                ' instead of 50 named ones.
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("*", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("*", requirements.OutgoingEncryptionParts, True)
            Else
                ' With addressing, each reply action gets its own signature and encryption entry:
                ' 25 pairs, in the same order as the incoming list. Each string equals the
                ' ReplyAction set in the matching private overload.
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mIsAvailableResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mIsAvailableResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentDeletePrintDeviceResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentDeletePrintDeviceResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentDeletePrintTemplateResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentDeletePrintTemplateResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentDeleteWeighDeviceResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentDeleteWeighDeviceResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetAboutResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetAboutResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetClientsResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetClientsResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetPrintDevicesResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetPrintDevicesResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetPrintTemplatesResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetPrintTemplatesResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetRequestsResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetRequestsResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetSettingsResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetSettingsResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetWeighDevicesResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetWeighDevicesResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSavePrintDeviceResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSavePrintDeviceResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSavePrintTemplateResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSavePrintTemplateResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSaveSettingsResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSaveSettingsResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSaveWeighDeviceResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentSaveWeighDeviceResponse", requirements.OutgoingEncryptionParts, True)
                ' The reply actions of mAgentGetDatabases follow the save group here, matching
                ' both the method order and the incoming list.
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetDatabasesResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mAgentGetDatabasesResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileInfoResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileInfoResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileListResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileListResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileToClientResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileToClientResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileToServerResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mFileToServerResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mPrintJobResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mPrintJobResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mSessionCloseResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mSessionCloseResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mSessionOpenResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mSessionOpenResponse", requirements.OutgoingEncryptionParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mWeighMeasurementResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mWeighMeasurementResponse", requirements.OutgoingEncryptionParts, True)
                ' Final outgoing pair, for the mDatabaseExecute reply. A new operation's reply
                ' action would go after it to keep the order.
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mDatabaseExecuteResponse", requirements.OutgoingSignatureParts, True)
                Microsoft.Tools.ServiceModel.CFClientBase(Of PeltaTix.NCommunication.NService.IIndex).ApplyProtection("http://www.vendor.example/BRIGHT-Mobile/IIndex/mDatabaseExecuteResponse", requirements.OutgoingEncryptionParts, True)
            End If
            ' The requirements are stored in the inherited Parameters collection. This is the only
            ' place the class writes there, and it happens at most once per instance, during
            ' construction, because the constructor is the only caller of this method.
            Me.Parameters.Add(requirements)
        End Sub
    End Class

End Namespace
