' Each service call's payload is wrapped in its own XML root element so that XmlSerializer can
' write and read the message body. Request wrappers hold a single iRequest field, and response
' wrappers hold a single field named after the call with a Result suffix. A caller builds a
' request wrapper around a filled payload object, which is serialized under the element name and
' namespace in its XmlRoot attribute. The reply is read back into the response wrapper of the same
' name, and the caller then takes its one field. No class shares state with another. The
' parameterless constructors serve deserialization, and the one-argument constructors serve
' callers.
Option Strict Off
Option Explicit On

Imports System
Imports System.Diagnostics
Imports System.Xml.Serialization
Imports System.ServiceModel

Namespace NCommunication.NService

    ''' <summary>
    ''' The root element name is the call name plus "Response". XmlSerializer matches this name and
    ''' namespace, not the class name, when reading a reply. Renaming the class is harmless, but
    ''' changing ElementName or Namespace makes a reply with the old element name fail to
    ''' deserialize.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mAgentSavePrintDeviceResponse", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mAgentSavePrintDeviceResponse
         Inherits System.Object

        ''' <summary>
        ''' With IsNullable True, a Nothing result is written as an element marked xsi:nil instead
        ''' of being left out, and a nil element read back gives Nothing. Callers should test this
        ''' field before using it. Order 0 fixes it as the first and only child element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public mAgentSavePrintDeviceResult As AgentSavePrintDevice_Response

        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor: it creates the object empty and
        ''' then fills the public field from the XML. Without this constructor the type cannot be
        ''' deserialized.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Builds the wrapper around a payload the caller has already filled. The argument is
        ''' stored as given, with no check, so passing Nothing later serializes as a nil element.
        ''' </summary>
        Public Sub New(ByVal mAgentSavePrintDeviceResult As AgentSavePrintDevice_Response)
            MyBase.New
            ' The parameter has the same name as the field, so the Me qualifier is what sends the
            ' value to the field. Without it the parameter would be assigned to itself and the
            ' field would stay Nothing.
            Me.mAgentSavePrintDeviceResult = mAgentSavePrintDeviceResult
        End Sub
    End Class

    ''' <summary>
    ''' On request wrappers the root element is the bare call name with no "Request" suffix, so the
    ''' class name and the XML name differ. The element name has to stay as it is for the outgoing
    ''' body to keep the same shape.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mAgentSavePrintTemplate", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mAgentSavePrintTemplateRequest
         Inherits System.Object

        ''' <summary>
        ''' The child element takes its name from the field because no ElementName is given.
        ''' Renaming iRequest therefore changes the XML that is sent, not just the VB code.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public iRequest As AgentSavePrintTemplate_Request

        ''' <summary>
        ''' Used only when an instance is built from XML or created empty. In that case iRequest
        ''' starts as Nothing until it is assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' For example, New mAgentSavePrintTemplateRequest(p) serializes as an
        ''' mAgentSavePrintTemplate root with one iRequest child holding the members of p.
        ''' </summary>
        Public Sub New(ByVal iRequest As AgentSavePrintTemplate_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class

    ''' <summary>
    ''' Reply counterpart of the wrapper above. Its root element is that request's element name with
    ''' "Response" appended, and its field name ends in "Result".
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mAgentSavePrintTemplateResponse", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mAgentSavePrintTemplateResponse
         Inherits System.Object

        ''' <summary>
        ''' This field is all a caller reads after the call. It is Nothing when the reply carried a
        ''' nil element or no element at all.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public mAgentSavePrintTemplateResult As AgentSavePrintTemplate_Response

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal mAgentSavePrintTemplateResult As AgentSavePrintTemplate_Response)
            MyBase.New
            Me.mAgentSavePrintTemplateResult = mAgentSavePrintTemplateResult
        End Sub
    End Class

    ''' <summary>
    ''' Follows the same request pattern. The element name mAgentSaveSettings, together with the
    ''' namespace, identifies the body on the wire.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mAgentSaveSettings", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mAgentSaveSettingsRequest
         Inherits System.Object

        ''' <summary>
        ''' Because Order is set, XmlSerializer expects elements in the declared sequence. Any field
        ''' added later would also need an Order value greater than 0 to serialize.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public iRequest As AgentSaveSettings_Request

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal iRequest As AgentSaveSettings_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class

    ''' <summary>
    ''' Wraps the reply to the settings request. Its element name must equal the request element
    ''' name plus "Response" for the reply to bind.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mAgentSaveSettingsResponse", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mAgentSaveSettingsResponse
         Inherits System.Object

        ''' <summary>
        ''' Like the other result fields, it can be nil. Code that uses the reply should treat
        ''' Nothing as a possible outcome, not an error in this class.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public mAgentSaveSettingsResult As AgentSaveSettings_Response

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal mAgentSaveSettingsResult As AgentSaveSettings_Response)
            MyBase.New
            Me.mAgentSaveSettingsResult = mAgentSaveSettingsResult
        End Sub
    End Class

    ''' <summary>
    ''' Request wrapper for the weigh-device save. It differs from its neighbours only in element
    ''' name and payload type.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mAgentSaveWeighDevice", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mAgentSaveWeighDeviceRequest
         Inherits System.Object

        ''' <summary>
        ''' The payload type decides the nested XML. This wrapper adds only the outer
        ''' mAgentSaveWeighDevice and iRequest elements around it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public iRequest As AgentSaveWeighDevice_Request

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal iRequest As AgentSaveWeighDevice_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class

    ''' <summary>
    ''' Reply wrapper for the weigh-device save. A reply root other than
    ''' mAgentSaveWeighDeviceResponse in this namespace fails to deserialize into it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mAgentSaveWeighDeviceResponse", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mAgentSaveWeighDeviceResponse
         Inherits System.Object

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public mAgentSaveWeighDeviceResult As AgentSaveWeighDevice_Response

        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Mostly useful for building replies by hand, for example in tests, because
        ''' deserialization goes through the empty constructor.
        ''' </summary>
        Public Sub New(ByVal mAgentSaveWeighDeviceResult As AgentSaveWeighDevice_Response)
            MyBase.New
            Me.mAgentSaveWeighDeviceResult = mAgentSaveWeighDeviceResult
        End Sub
    End Class

    ''' <summary>
    ''' Request wrapper for the database list call. As with the other requests, the payload can be
    ''' Nothing, and it is then sent as a nil iRequest element.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mAgentGetDatabases", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mAgentGetDatabasesRequest
         Inherits System.Object

        ''' <summary>
        ''' The namespace on the element must match the root namespace for the child to be
        ''' recognised when read back. Otherwise the field stays Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public iRequest As AgentGetDatabases_Request

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal iRequest As AgentGetDatabases_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class

    ''' <summary>
    ''' Holds the reply to the database list call in its single result field.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mAgentGetDatabasesResponse", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mAgentGetDatabasesResponse
         Inherits System.Object

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public mAgentGetDatabasesResult As AgentGetDatabases_Response

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal mAgentGetDatabasesResult As AgentGetDatabases_Response)
            MyBase.New
            Me.mAgentGetDatabasesResult = mAgentGetDatabasesResult
        End Sub
    End Class

    ''' <summary>
    ''' Request wrapper for the file information call. Its root element omits the "Request" suffix
    ''' used in the class name.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mFileInfo", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mFileInfoRequest
         Inherits System.Object

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public iRequest As FileInfo_Request

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal iRequest As FileInfo_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class

    ''' <summary>
    ''' Reply wrapper for the file information call. Its result field stays Nothing if the reply
    ''' omits the element.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mFileInfoResponse", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mFileInfoResponse
         Inherits System.Object

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public mFileInfoResult As FileInfo_Response

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal mFileInfoResult As FileInfo_Response)
            MyBase.New
            Me.mFileInfoResult = mFileInfoResult
        End Sub
    End Class

    ''' <summary>
    ''' Request wrapper for the file list call. Apart from its payload type and element name, it is
    ''' built the same way as every other request here.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mFileList", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mFileListRequest
         Inherits System.Object

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public iRequest As FileList_Request

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal iRequest As FileList_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class

    ''' <summary>
    ''' The reply to the file list call arrives as mFileListResponse with one mFileListResult child,
    ''' which is mapped onto the field below.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mFileListResponse", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mFileListResponse
         Inherits System.Object

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public mFileListResult As FileList_Response

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal mFileListResult As FileList_Response)
            MyBase.New
            Me.mFileListResult = mFileListResult
        End Sub
    End Class

    ''' <summary>
    ''' Request wrapper for the call that sends a file to the client. Whatever data the transfer
    ''' needs travels inside the payload type, not in this wrapper.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mFileToClient", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mFileToClientRequest
         Inherits System.Object

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public iRequest As FileToClient_Request

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal iRequest As FileToClient_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class

    ''' <summary>
    ''' Reply wrapper for the file-to-client call. Its result field mirrors the payload type's own
    ''' XML.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mFileToClientResponse", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mFileToClientResponse
         Inherits System.Object

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public mFileToClientResult As FileToClient_Response

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal mFileToClientResult As FileToClient_Response)
            MyBase.New
            Me.mFileToClientResult = mFileToClientResult
        End Sub
    End Class

    ''' <summary>
    ''' Request wrapper for the call that sends a file to the server. Whatever content the upload
    ''' carries travels inside iRequest.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mFileToServer", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mFileToServerRequest
         Inherits System.Object

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public iRequest As FileToServer_Request

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal iRequest As FileToServer_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class

    ''' <summary>
    ''' Reply wrapper for the file-to-server call, read into the mFileToServerResult field.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mFileToServerResponse", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mFileToServerResponse
         Inherits System.Object

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public mFileToServerResult As FileToServer_Response

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal mFileToServerResult As FileToServer_Response)
            MyBase.New
            Me.mFileToServerResult = mFileToServerResult
        End Sub
    End Class

    ''' <summary>
    ''' Request wrapper for the print job call, with root element mPrintJob.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mPrintJob", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mPrintJobRequest
         Inherits System.Object

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public iRequest As PrintJob_Request

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal iRequest As PrintJob_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class

    ''' <summary>
    ''' Reply wrapper for the print job call. Its element name and field name follow the Response
    ''' and Result suffix rule shared by every reply here.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mPrintJobResponse", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mPrintJobResponse
         Inherits System.Object

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public mPrintJobResult As PrintJob_Response

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal mPrintJobResult As PrintJob_Response)
            MyBase.New
            Me.mPrintJobResult = mPrintJobResult
        End Sub
    End Class

    ''' <summary>
    ''' Request wrapper for the session close call. Like every request here, its one-argument
    ''' constructor stores the payload unchecked.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mSessionClose", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mSessionCloseRequest
         Inherits System.Object

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public iRequest As SessionClose_Request

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal iRequest As SessionClose_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class

    ''' <summary>
    ''' Reply wrapper for the session close call, carrying its outcome in mSessionCloseResult.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mSessionCloseResponse", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mSessionCloseResponse
         Inherits System.Object

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public mSessionCloseResult As SessionClose_Response

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal mSessionCloseResult As SessionClose_Response)
            MyBase.New
            Me.mSessionCloseResult = mSessionCloseResult
        End Sub
    End Class

    ''' <summary>
    ''' Request wrapper for the session open call. Its root element name is mSessionOpen.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mSessionOpen", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mSessionOpenRequest
         Inherits System.Object

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public iRequest As SessionOpen_Request

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal iRequest As SessionOpen_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class

    ''' <summary>
    ''' Reply wrapper for the session open call. The caller reads mSessionOpenResult, which is
    ''' Nothing when the reply holds a nil element.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mSessionOpenResponse", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mSessionOpenResponse
         Inherits System.Object

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public mSessionOpenResult As SessionOpen_Response

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal mSessionOpenResult As SessionOpen_Response)
            MyBase.New
            Me.mSessionOpenResult = mSessionOpenResult
        End Sub
    End Class

    ''' <summary>
    ''' Request wrapper for the weigh measurement call. The wrapper holds only the payload
    ''' reference, and any measurement values sit in the payload type.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mWeighMeasurement", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mWeighMeasurementRequest
         Inherits System.Object

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public iRequest As WeighMeasurement_Request

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal iRequest As WeighMeasurement_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class

    ''' <summary>
    ''' Reply wrapper for the weigh measurement call, matched on the element name
    ''' mWeighMeasurementResponse.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mWeighMeasurementResponse", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mWeighMeasurementResponse
         Inherits System.Object

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public mWeighMeasurementResult As WeighMeasurement_Response

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal mWeighMeasurementResult As WeighMeasurement_Response)
            MyBase.New
            Me.mWeighMeasurementResult = mWeighMeasurementResult
        End Sub
    End Class

    ''' <summary>
    ''' Request wrapper for the database execute call. Whatever the call is given is carried inside
    ''' iRequest, and this class neither reads nor checks it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mDatabaseExecute", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mDatabaseExecuteRequest
         Inherits System.Object

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public iRequest As DatabaseExecute_Request

        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Stores the payload reference as passed. Changing the payload object after construction
        ''' but before serialization changes what is written.
        ''' </summary>
        Public Sub New(ByVal iRequest As DatabaseExecute_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class

    ''' <summary>
    ''' Reply wrapper for the database execute call. Its element name is the request's root name
    ''' plus "Response".
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Xml.Serialization.XmlRootAttribute([ElementName]:="mDatabaseExecuteResponse", [Namespace]:="http://www.vendor.example/Mobile/")>  _
    Public Class mDatabaseExecuteResponse
         Inherits System.Object

        ''' <summary>
        ''' As with every other result field, a nil or absent element leaves this field Nothing
        ''' after deserialization.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.vendor.example/Mobile/", Order:=0)>  _
        Public mDatabaseExecuteResult As DatabaseExecute_Response

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal mDatabaseExecuteResult As DatabaseExecute_Response)
            MyBase.New
            Me.mDatabaseExecuteResult = mDatabaseExecuteResult
        End Sub
    End Class
End Namespace
