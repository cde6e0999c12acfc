' Defines the XML shapes sent to and received from the service. Request data classes carry each
' operation's fields, and wrapper classes put one such object under a named root element for a
' call or its reply. A caller fills a *_Request object and hands it to the matching m*Request
' constructor; XmlSerializer then writes the wrapper root, then the inner object's elements in
' their Order values, under the type's data-contract namespace. Replies run the other way: the
' m*Response root is read and its single *Result field holds the typed response. Each value-type
' member is paired with an ignored *Specified flag that decides whether it is written at all, so a
' caller must set both.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace NCommunication.NService
    
    ''' <summary>
    ''' Holds the settings values saved in one call: two directory paths, a hosting port, an SSL
    ''' switch and a logging switch. The XmlType namespace is built from two string literals joined
    ''' by the line continuation. It becomes part of every element's qualified name, so changing
    ''' either half changes what XmlSerializer writes and what it will accept when reading.
    ''' DebuggerStepThrough makes the debugger step over the plain accessors below.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NA"& _ 
        "gentSaveSettings.NModels")>  _
    Public Class AgentSaveSettings_Request
        Inherits NService.Request
        
        ''' <summary>
        ''' Backing store for pDirectoryToClient. It is Nothing until a caller assigns it, and
        ''' Nothing is still written, as a nil element, because of IsNullable on the property.
        ''' </summary>
        Private pDirectoryToClientField As String
        
        Private pDirectoryToServerField As String
        
        Private pHostingPortField As String
        
        Private pHostingSslField As Boolean
        
        ''' <summary>
        ''' Backs pHostingSslSpecified and starts False, so a freshly built request leaves
        ''' pHostingSsl out of the XML until a caller sets the flag to True.
        ''' </summary>
        Private pHostingSslFieldSpecified As Boolean
        
        Private pLogEnabledField As Boolean
        
        Private pLogEnabledFieldSpecified As Boolean
        
        ''' <summary>
        ''' XmlSerializer needs this parameterless constructor to build the object while reading. It
        ''' runs only the base constructor, leaving strings as Nothing and Booleans as False.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Order 0 makes this the first of the class's own elements. The numbers 0 to 4 follow the
        ''' alphabetical order of the element names, which is the sequence data-contract schemas
        ''' use. A new member must be slotted in alphabetically, and the later Order values shifted,
        ''' because once one member has an Order every serialized member needs one. IsNullable
        ''' writes Nothing as an element marked xsi:nil instead of dropping it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
        Public Property pDirectoryToClient() As String
            Get
                Return Me.pDirectoryToClientField
            End Get
            Set
                Me.pDirectoryToClientField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Order 1, directly after pDirectoryToClient. Its nil handling matches that property's, so
        ''' an unset path still appears in the output.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=1)>  _
        Public Property pDirectoryToServer() As String
            Get
                Return Me.pDirectoryToServerField
            End Get
            Set
                Me.pDirectoryToServerField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The port travels as text, not as a number. Whatever string is assigned, for example
        ''' "8080" or an empty string, is written unchanged; nothing here parses or range-checks it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=2)>  _
        Public Property pHostingPort() As String
            Get
                Return Me.pHostingPortField
            End Get
            Set
                Me.pHostingPortField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A Boolean cannot be Nothing, so the attribute has no IsNullable and presence is decided
        ''' by pHostingSslSpecified instead. For example, with pHostingSsl True and the flag False
        ''' nothing is written. With both True the output is
        ''' &lt;pHostingSsl&gt;true&lt;/pHostingSsl&gt;.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property pHostingSsl() As Boolean
            Get
                Return Me.pHostingSslField
            End Get
            Set
                Me.pHostingSslField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps this flag out of the XML itself. XmlSerializer pairs it with pHostingSsl
        ''' purely by the name pattern member + "Specified", so renaming either side silently breaks
        ''' the pairing. When reading, the serializer sets it True only if the element was present,
        ''' which lets a caller tell an absent value from an explicit false.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pHostingSslSpecified() As Boolean
            Get
                Return Me.pHostingSslFieldSpecified
            End Get
            Set
                Me.pHostingSslFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same rule as pHostingSsl. Setting pLogEnabled = True without also setting
        ''' pLogEnabledSpecified = True sends no logging element at all.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property pLogEnabled() As Boolean
            Get
                Return Me.pLogEnabledField
            End Get
            Set
                Me.pLogEnabledField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Read back after deserialization, this reports whether the incoming XML actually held a
        ''' pLogEnabled element. False means pLogEnabled is just the default False.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pLogEnabledSpecified() As Boolean
            Get
                Return Me.pLogEnabledFieldSpecified
            End Get
            Set
                Me.pLogEnabledFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries one print template as raw bytes together with its description and identifier. It has
    ''' no value-type members, so there are no Specified flags, and all three elements are always
    ''' written, as nil when unset.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NA"& _ 
        "gentSavePrintTemplate.NModels")>  _
    Public Class AgentSavePrintTemplate_Request
        Inherits NService.Request
        
        Private pDescriptionField As String
        
        ''' <summary>
        ''' The identifier is kept as a plain string. No format is checked here, so any text,
        ''' including Nothing, is accepted and sent as is.
        ''' </summary>
        Private pGuidField As String
        
        ''' <summary>
        ''' Arrays are reference types, so the property stores the caller's array itself. Bytes
        ''' changed in that array after assignment are what get serialized.
        ''' </summary>
        Private pTemplateField() As Byte
        
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
        End Sub
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
        Public Property pDescription() As String
            Get
                Return Me.pDescriptionField
            End Get
            Set
                Me.pDescriptionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=1)>  _
        Public Property pGuid() As String
            Get
                Return Me.pGuidField
            End Get
            Set
                Me.pGuidField = value
            End Set
        End Property
        
        ''' <summary>
        ''' DataType base64Binary writes the bytes as Base64 text. Every 3 bytes become 4
        ''' characters, so a 3-byte template is sent as a 4-character string. An empty array gives
        ''' an empty element, and Nothing gives a nil element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", IsNullable:=true, Order:=2)>  _
        Public Property pTemplate() As Byte()
            Get
                Return Me.pTemplateField
            End Get
            Set
                Me.pTemplateField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Describes the connecting client when a session is opened: dealer, identifier, license,
    ''' product and version. All five are nullable strings, so each is written on every call, either
    ''' with a value or as nil.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NSes"& _ 
        "sionOpen.NModels")>  _
    Public Class SessionOpen_Request
        Inherits NService.Request
        
        ''' <summary>
        ''' Backing field for pClientDealer. It stays Nothing unless set, in which case the dealer
        ''' element is sent as nil.
        ''' </summary>
        Private pClientDealerField As String
        
        Private pClientGUIDField As String
        
        Private pClientLicenseField As String
        
        Private pClientProductField As String
        
        Private pClientVersionField As String
        
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Order 0 starts the alphabetical run pClientDealer, pClientGUID, pClientLicense,
        ''' pClientProduct, pClientVersion. Inserting a member means renumbering the ones after it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
        Public Property pClientDealer() As String
            Get
                Return Me.pClientDealerField
            End Get
            Set
                Me.pClientDealerField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=1)>  _
        Public Property pClientGUID() As String
            Get
                Return Me.pClientGUIDField
            End Get
            Set
                Me.pClientGUIDField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The license text is passed through untouched. Any checking of its content happens
        ''' outside this class.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=2)>  _
        Public Property pClientLicense() As String
            Get
                Return Me.pClientLicenseField
            End Get
            Set
                Me.pClientLicenseField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=3)>  _
        Public Property pClientProduct() As String
            Get
                Return Me.pClientProductField
            End Get
            Set
                Me.pClientProductField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Last in the sequence at Order 4. The version is a free-form string, so "1.0" and "1.0.0"
        ''' are sent as different values.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=4)>  _
        Public Property pClientVersion() As String
            Get
                Return Me.pClientVersionField
            End Get
            Set
                Me.pClientVersionField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Adds no members of its own, so its XML content is whatever the base Request serializes. It
    ''' exists to give this operation its own type and XML namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NA"& _ 
        "gentGetPrintDevices.NModels")>  _
    Public Class AgentGetPrintDevices_Request
        Inherits NService.Request
        
        ''' <summary>
        ''' Still required as public and parameterless so XmlSerializer can create the type when
        ''' reading.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    ''' <summary>
    ''' A second member-less request, like AgentGetPrintDevices_Request. Only the XmlType namespace
    ''' distinguishes its element from the other empty requests.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NA"& _ 
        "gentGetAbout.NModels")>  _
    Public Class AgentGetAbout_Request
        Inherits NService.Request
        
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    ''' <summary>
    ''' Describes one weigh device to save: address, device kind, description, identifier and port.
    ''' Two of these, the device-kind enum and the port, are value types, so each has a Specified
    ''' flag that must be True for the value to be sent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NA"& _ 
        "gentSaveWeighDevice.NModels")>  _
    Public Class AgentSaveWeighDevice_Request
        Inherits NService.Request
        
        Private pAddressField As String
        
        ''' <summary>
        ''' Enum-typed backing field. Until assigned it holds the enum's zero value, which is what a
        ''' reader sees when the element was absent.
        ''' </summary>
        Private pBrightCodeField As NService.EWeighDevice
        
        ''' <summary>
        ''' Starts False, so pBrightCode is left out of the XML by default.
        ''' </summary>
        Private pBrightCodeFieldSpecified As Boolean
        
        Private pDescriptionField As String
        
        Private pGuidField As String
        
        ''' <summary>
        ''' Defaults to 0. With pPortSpecified False that 0 is never written, so an unset port is
        ''' not sent as a literal zero.
        ''' </summary>
        Private pPortField As Integer
        
        Private pPortFieldSpecified As Boolean
        
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
        End Sub
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
        Public Property pAddress() As String
            Get
                Return Me.pAddressField
            End Get
            Set
                Me.pAddressField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlSerializer writes an enum as the name of its member, not its number, so renaming a
        ''' member of EWeighDevice changes the text on the wire. Without IsNullable,
        ''' pBrightCodeSpecified alone decides whether the element appears.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property pBrightCode() As NService.EWeighDevice
            Get
                Return Me.pBrightCodeField
            End Get
            Set
                Me.pBrightCodeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Tied to pBrightCode by the "Specified" suffix. Setting the enum alone, without flipping
        ''' this to True, sends nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pBrightCodeSpecified() As Boolean
            Get
                Return Me.pBrightCodeFieldSpecified
            End Get
            Set
                Me.pBrightCodeFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Order 2 sits between pBrightCode and pGuid, keeping the alphabetical run intact.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=2)>  _
        Public Property pDescription() As String
            Get
                Return Me.pDescriptionField
            End Get
            Set
                Me.pDescriptionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=3)>  _
        Public Property pGuid() As String
            Get
                Return Me.pGuidField
            End Get
            Set
                Me.pGuidField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The port is an Integer here, unlike pHostingPort above, which is a string. For example,
        ''' pPort = 8080 with pPortSpecified True writes &lt;pPort&gt;8080&lt;/pPort&gt;; with the
        ''' flag False no element is written whatever the value.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property pPort() As Integer
            Get
                Return Me.pPortField
            End Get
            Set
                Me.pPortField = value
            End Set
        End Property
        
        ''' <summary>
        ''' After reading, True means the incoming XML carried a port. False means pPort is just the
        ''' default 0.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pPortSpecified() As Boolean
            Get
                Return Me.pPortFieldSpecified
            End Get
            Set
                Me.pPortFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Names the weigh device to read a measurement from, by a string identifier. That identifier
    ''' is the request's only element of its own.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NWe"& _ 
        "ighMeasurement.NModels")>  _
    Public Class WeighMeasurement_Request
        Inherits NService.Request
        
        Private pWeighDeviceGuidField As String
        
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Nullable, so a request built without an identifier still sends the element, marked nil.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
        Public Property pWeighDeviceGuid() As String
            Get
                Return Me.pWeighDeviceGuidField
            End Get
            Set
                Me.pWeighDeviceGuidField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Asks about one file: which direction it travels and its name. The direction is an enum and
    ''' needs its Specified flag, while the name is a nullable string that is always written.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NFi"& _ 
        "leInfo.NModels")>  _
    Public Class FileInfo_Request
        Inherits NService.Request
        
        ''' <summary>
        ''' Holds the enum's zero value until assigned. A reader gets that same value whenever the
        ''' element is missing.
        ''' </summary>
        Private pFileDirectionField As NService.EFileDirection
        
        Private pFileDirectionFieldSpecified As Boolean
        
        Private pFileNameField As String
        
        <System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Order 0 puts the direction ahead of the file name, matching alphabetical order. It is
        ''' written as the enum member's name, and only when pFileDirectionSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property pFileDirection() As NService.EFileDirection
            Get
                Return Me.pFileDirectionField
            End Get
            Set
                Me.pFileDirectionField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Flag paired with pFileDirection. XmlIgnore keeps it out of the XML, and the serializer
        ''' fills it in on read.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pFileDirectionSpecified() As Boolean
            Get
                Return Me.pFileDirectionFieldSpecified
            End Get
            Set
                Me.pFileDirectionFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Written as nil when no name is set. Any path or name text is passed through without
        ''' checks.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=1)>  _
        Public Property pFileName() As String
            Get
                Return Me.pFileNameField
            End Get
            Set
                Me.pFileNameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Root object for the availability call. XmlSerializer emits a single mIsAvailable element in
    ''' the given namespace, with the request nested inside. Unlike the data classes it exposes a
    ''' public field rather than a property, which the serializer handles the same way.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mIsAvailable", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mIsAvailableRequest
        
        ''' <summary>
        ''' The root's only child. It is typed as the base Request, so this call sends only the base
        ''' fields. IsNullable writes a Nothing request as a nil child instead of an empty root.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public iRequest As Request
        
        ''' <summary>
        ''' Needed by XmlSerializer, which creates the wrapper before filling iRequest from the XML.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Lets a caller build the wrapper around an existing request in one step. The object is
        ''' stored, not copied.
        ''' </summary>
        Public Sub New(ByVal iRequest As Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply root for the availability call. The element name is the operation name plus
    ''' "Response", and the result field is the operation name plus "Result", the same pattern every
    ''' wrapper pair below follows.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mIsAvailableResponse", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mIsAvailableResponse
        
        ''' <summary>
        ''' Typed as the base Response. A nil element in the reply leaves this field as Nothing, so
        ''' callers should check before use.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public mIsAvailableResult As Response
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal mIsAvailableResult As Response)
            MyBase.New
            Me.mIsAvailableResult = mIsAvailableResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Wraps the request that deletes a print device under an mAgentDeletePrintDevice root. The
    ''' root name and namespace must stay exactly as given, because they are what the serializer
    ''' writes as the outer element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentDeletePrintDevice", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentDeletePrintDeviceRequest
        
        ''' <summary>
        ''' Nothing here becomes a nil element, and the serializer still writes the root around it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public iRequest As AgentDeletePrintDevice_Request
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal iRequest As AgentDeletePrintDevice_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply root for deleting a print device. Reading it populates mAgentDeletePrintDeviceResult
    ''' from the child element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentDeletePrintDeviceResponse", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentDeletePrintDeviceResponse
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public mAgentDeletePrintDeviceResult As AgentDeletePrintDevice_Response
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Mainly useful when building a reply by hand, for example in tests. Normal reads go
        ''' through the parameterless constructor.
        ''' </summary>
        Public Sub New(ByVal mAgentDeletePrintDeviceResult As AgentDeletePrintDevice_Response)
            MyBase.New
            Me.mAgentDeletePrintDeviceResult = mAgentDeletePrintDeviceResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request root for deleting a print template. It has the same shape as the print-device
    ''' wrapper, differing only in element name and inner type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentDeletePrintTemplate", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentDeletePrintTemplateRequest
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public iRequest As AgentDeletePrintTemplate_Request
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal iRequest As AgentDeletePrintTemplate_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply root for deleting a print template. A missing or nil child leaves the result field as
    ''' Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentDeletePrintTemplateResponse", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentDeletePrintTemplateResponse
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public mAgentDeletePrintTemplateResult As AgentDeletePrintTemplate_Response
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal mAgentDeletePrintTemplateResult As AgentDeletePrintTemplate_Response)
            MyBase.New
            Me.mAgentDeletePrintTemplateResult = mAgentDeletePrintTemplateResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request root for deleting a weigh device, wrapping an AgentDeleteWeighDevice_Request in an
    ''' mAgentDeleteWeighDevice element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentDeleteWeighDevice", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentDeleteWeighDeviceRequest
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public iRequest As AgentDeleteWeighDevice_Request
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal iRequest As AgentDeleteWeighDevice_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply root for deleting a weigh device. Its single field is the only data read from the
    ''' reply element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentDeleteWeighDeviceResponse", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentDeleteWeighDeviceResponse
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public mAgentDeleteWeighDeviceResult As AgentDeleteWeighDevice_Response
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal mAgentDeleteWeighDeviceResult As AgentDeleteWeighDevice_Response)
            MyBase.New
            Me.mAgentDeleteWeighDeviceResult = mAgentDeleteWeighDeviceResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request root for the about call. The wrapped AgentGetAbout_Request has no members of its
    ''' own, so the inner element carries only the base request's content.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentGetAbout", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentGetAboutRequest
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public iRequest As AgentGetAbout_Request
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the given request as the root's child. Passing Nothing is allowed and produces a
        ''' nil child when serialized.
        ''' </summary>
        Public Sub New(ByVal iRequest As AgentGetAbout_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply root for the about call. The information returned lives in the AgentGetAbout_Response
    ''' held by the result field.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentGetAboutResponse", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentGetAboutResponse
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public mAgentGetAboutResult As AgentGetAbout_Response
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal mAgentGetAboutResult As AgentGetAbout_Response)
            MyBase.New
            Me.mAgentGetAboutResult = mAgentGetAboutResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request root for listing clients, with the request nested as the iRequest element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentGetClients", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentGetClientsRequest
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public iRequest As AgentGetClients_Request
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal iRequest As AgentGetClients_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply root for listing clients. The result field's element name, mAgentGetClientsResult,
    ''' must match the reply's child element for it to be filled.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentGetClientsResponse", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentGetClientsResponse
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public mAgentGetClientsResult As AgentGetClients_Response
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal mAgentGetClientsResult As AgentGetClients_Response)
            MyBase.New
            Me.mAgentGetClientsResult = mAgentGetClientsResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request root for listing print devices. It wraps the member-less
    ''' AgentGetPrintDevices_Request.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentGetPrintDevices", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentGetPrintDevicesRequest
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public iRequest As AgentGetPrintDevices_Request
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal iRequest As AgentGetPrintDevices_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply root for listing print devices. It holds one result object rather than a collection;
    ''' any list sits inside that object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentGetPrintDevicesResponse", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentGetPrintDevicesResponse
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public mAgentGetPrintDevicesResult As AgentGetPrintDevices_Response
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal mAgentGetPrintDevicesResult As AgentGetPrintDevices_Response)
            MyBase.New
            Me.mAgentGetPrintDevicesResult = mAgentGetPrintDevicesResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request root for listing print templates, named mAgentGetPrintTemplates.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentGetPrintTemplates", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentGetPrintTemplatesRequest
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public iRequest As AgentGetPrintTemplates_Request
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal iRequest As AgentGetPrintTemplates_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply root for listing print templates. Its single result field is nil-able like every other
    ''' wrapper field here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentGetPrintTemplatesResponse", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentGetPrintTemplatesResponse
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public mAgentGetPrintTemplatesResult As AgentGetPrintTemplates_Response
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal mAgentGetPrintTemplatesResult As AgentGetPrintTemplates_Response)
            MyBase.New
            Me.mAgentGetPrintTemplatesResult = mAgentGetPrintTemplatesResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request root for fetching pending requests. Note the doubled "Request" in the class name:
    ''' the operation name itself ends in Requests.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentGetRequests", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentGetRequestsRequest
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public iRequest As AgentGetRequests_Request
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal iRequest As AgentGetRequests_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply root for fetching requests, holding one AgentGetRequests_Response.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentGetRequestsResponse", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentGetRequestsResponse
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public mAgentGetRequestsResult As AgentGetRequests_Response
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal mAgentGetRequestsResult As AgentGetRequests_Response)
            MyBase.New
            Me.mAgentGetRequestsResult = mAgentGetRequestsResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request root for reading the agent settings, the counterpart to saving them with
    ''' AgentSaveSettings_Request.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentGetSettings", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentGetSettingsRequest
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public iRequest As AgentGetSettings_Request
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal iRequest As AgentGetSettings_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply root for reading settings. A caller reads the values through mAgentGetSettingsResult
    ''' after checking it is not Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentGetSettingsResponse", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentGetSettingsResponse
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public mAgentGetSettingsResult As AgentGetSettings_Response
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal mAgentGetSettingsResult As AgentGetSettings_Response)
            MyBase.New
            Me.mAgentGetSettingsResult = mAgentGetSettingsResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request root for listing weigh devices under an mAgentGetWeighDevices element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentGetWeighDevices", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentGetWeighDevicesRequest
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public iRequest As AgentGetWeighDevices_Request
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal iRequest As AgentGetWeighDevices_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply root for listing weigh devices, with the same single nil-able result field as the
    ''' other replies.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentGetWeighDevicesResponse", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentGetWeighDevicesResponse
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public mAgentGetWeighDevicesResult As AgentGetWeighDevices_Response
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal mAgentGetWeighDevicesResult As AgentGetWeighDevices_Response)
            MyBase.New
            Me.mAgentGetWeighDevicesResult = mAgentGetWeighDevicesResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request root for saving a print device. It wraps an AgentSavePrintDevice_Request under an
    ''' mAgentSavePrintDevice element in the same namespace as every other wrapper.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlRootAttribute(ElementName:="mAgentSavePrintDevice", [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/")>  _
    Public Class mAgentSavePrintDeviceRequest
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, [Namespace]:="http://www.bright-software.nl/BRIGHT-Mobile/", Order:=0)>  _
        Public iRequest As AgentSavePrintDevice_Request
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Builds the save wrapper around a filled request. The request object is held by
        ''' reference, so changes made to it before serialization are what get sent.
        ''' </summary>
        Public Sub New(ByVal iRequest As AgentSavePrintDevice_Request)
            MyBase.New
            Me.iRequest = iRequest
        End Sub
    End Class
End Namespace
