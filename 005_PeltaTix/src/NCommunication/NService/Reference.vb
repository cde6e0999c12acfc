' Defines the XML message shapes that the client exchanges with a service. A common Request base
' carries credentials and a session identifier, and the other classes are item and result types
' nested inside database-execute, print-job and agent listing replies. Each class holds private
' fields behind properties. The XmlSerializer attributes fix each element's name, order,
' nillability and XML namespace so the XML keeps the expected shape. Value-typed members pair with
' an XxxSpecified flag that decides whether the element is written and reports whether it arrived.
' The three DatabaseExecute response actions share one base class, so a single slot can hold any
' of them, told apart by xsi:type.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace NCommunication.NService
    
    ''' <summary>
    ''' The XmlInclude list registers the listed request types so the serializer can write and read
    ''' them through a member declared as Request, naming the concrete class with xsi:type; a
    ''' request type missing from this list is rejected when serialized through such a member. The
    ''' XmlType namespace qualifies every element of the class and must stay identical to the
    ''' namespace the other side uses.
    ''' </summary>
    <System.SerializableAttribute()>  _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(DatabaseExecute_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(PrintJob_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(AgentGetSettings_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(AgentGetAbout_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(SessionClose_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(AgentSaveSettings_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(AgentGetWeighDevices_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(AgentSaveWeighDevice_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(AgentDeleteWeighDevice_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(WeighMeasurement_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(AgentGetPrintDevices_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(AgentDeletePrintDevice_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(AgentSavePrintDevice_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(AgentGetPrintTemplates_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(FileInfo_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(FileList_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(FileToClient_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(FileToServer_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(SessionOpen_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(AgentGetClients_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(AgentSavePrintTemplate_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(AgentDeletePrintTemplate_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(AgentGetDatabases_Request))>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(AgentGetRequests_Request))>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NGeneral.NModels"& _ 
        "")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class Request
        
        ''' <summary>
        ''' Password, username and session identifier are written as elements of every message built
        ''' on Request. Their order is password, then username, then session identifier, as set by
        ''' the Order values below.
        ''' </summary>
        Private pCredentialsPasswordField As String
        
        Private pCredentialsUsernameField As String
        
        ''' <summary>
        ''' The session identifier is kept as a string, so no format check happens on this side
        ''' before it is sent.
        ''' </summary>
        Private pSessionGUIDField As String
        
        ''' <summary>
        ''' IsNullable true means a Nothing password is still written, as an element marked xsi:nil,
        ''' rather than left out. The receiver therefore always finds the element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
        Public Property pCredentialsPassword() As String
            Get
                Return Me.pCredentialsPasswordField
            End Get
            Set
                Me.pCredentialsPasswordField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=1)>  _
        Public Property pCredentialsUsername() As String
            Get
                Return Me.pCredentialsUsernameField
            End Get
            Set
                Me.pCredentialsUsernameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Once any member of a class has an Order value, the serializer demands one on every
        ''' serialized member, so a new property here needs its own Order. The values follow the
        ''' alphabetical order of the member names, as in every class in this file.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=2)>  _
        Public Property pSessionGUID() As String
            Get
                Return Me.pSessionGUIDField
            End Get
            Set
                Me.pSessionGUIDField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One argument of a stored procedure call inside a database-execute request: name, direction,
    ''' size, type and value. Direction, size and type are value types, and each pairs with a
    ''' Specified flag.
    ''' </summary>
    <System.SerializableAttribute()>  _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabase"& _ 
        "Execute.NModels.NRequest")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class DatabaseExecute_Request_ActionStoredProcedureArgument
        
        ''' <summary>
        ''' Direction, size and type can never be Nothing. Whether they are sent therefore depends
        ''' only on their Specified flags, not on their values.
        ''' </summary>
        Private pDirectionField As EStoredProcedureArgumentDirection
        
        ''' <summary>
        ''' The serializer links this flag to pDirection through the public property named
        ''' pDirectionSpecified. While the flag is False, no pDirection element is written, even if
        ''' a direction was assigned.
        ''' </summary>
        Private pDirectionFieldSpecified As Boolean
        
        Private pNameField As String
        
        Private pSizeField As Integer
        
        Private pSizeFieldSpecified As Boolean
        
        ''' <summary>
        ''' The serializer writes enum values by member name. Both sides must therefore share the
        ''' same member names for pType.
        ''' </summary>
        Private pTypeField As OdbcType
        
        Private pTypeFieldSpecified As Boolean
        
        ''' <summary>
        ''' pValue is typed Object, so the serializer records the runtime type of the assigned value
        ''' as xsi:type. A value whose type the serializer cannot handle makes serialization fail.
        ''' </summary>
        Private pValueField As Object
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property pDirection() As EStoredProcedureArgumentDirection
            Get
                Return Me.pDirectionField
            End Get
            Set
                Me.pDirectionField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The serializer reads the flag when
        ''' writing and sets it to True when it reads a pDirection element back.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pDirectionSpecified() As Boolean
            Get
                Return Me.pDirectionFieldSpecified
            End Get
            Set
                Me.pDirectionFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=1)>  _
        Public Property pName() As String
            Get
                Return Me.pNameField
            End Get
            Set
                Me.pNameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' No IsNullable here because an Integer cannot be Nothing. For example, assigning pSize =
        ''' 50 without also setting pSizeSpecified = True sends no pSize element at all, so the
        ''' receiver sees no size instead of 50.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property pSize() As Integer
            Get
                Return Me.pSizeField
            End Get
            Set
                Me.pSizeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' A new instance starts with this flag False. Every caller that wants a size sent must set
        ''' it explicitly after assigning pSize.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pSizeSpecified() As Boolean
            Get
                Return Me.pSizeFieldSpecified
            End Get
            Set
                Me.pSizeFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property pType() As OdbcType
            Get
                Return Me.pTypeField
            End Get
            Set
                Me.pTypeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same pairing as the other flags: pType is written only while pTypeSpecified is True, and
        ''' reading an element back sets the flag.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pTypeSpecified() As Boolean
            Get
                Return Me.pTypeFieldSpecified
            End Get
            Set
                Me.pTypeFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Unlike the flagged members, a Nothing value is still sent, as a nil element. That is how
        ''' an argument with no value is expressed.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=4)>  _
        Public Property pValue() As Object
            Get
                Return Me.pValueField
            End Get
            Set
                Me.pValueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One keyed argument of a print job: a string key, a typed category and a string value. Only
    ''' the category is a value type, so it alone has a Specified flag.
    ''' </summary>
    <System.SerializableAttribute()>  _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NPrintJob.NM"& _ 
        "odels.NRequestItems")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class PrintJob_Request_PrintJobArgument
        
        Private pKeyField As String
        
        Private pTypeField As EPrintJobArgument
        
        ''' <summary>
        ''' A fresh instance has this flag False, so the pType category is omitted until a caller
        ''' sets it True next to pType.
        ''' </summary>
        Private pTypeFieldSpecified As Boolean
        
        Private pValueField As String
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
        Public Property pKey() As String
            Get
                Return Me.pKeyField
            End Get
            Set
                Me.pKeyField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property pType() As EPrintJobArgument
            Get
                Return Me.pTypeField
            End Get
            Set
                Me.pTypeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pTypeSpecified() As Boolean
            Get
                Return Me.pTypeFieldSpecified
            End Get
            Set
                Me.pTypeFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=2)>  _
        Public Property pValue() As String
            Get
                Return Me.pValueField
            End Get
            Set
                Me.pValueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One database entry in an AgentGetDatabases reply, holding only a name.
    ''' </summary>
    <System.SerializableAttribute()>  _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NAgentGetD"& _ 
        "atabases.NModels.NResponseItems")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class AgentGetDatabases_Response_Database
        
        ''' <summary>
        ''' A Nothing name arrives as a nil element rather than a missing one, because the property
        ''' is marked IsNullable.
        ''' </summary>
        Private pNameField As String
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
        Public Property pName() As String
            Get
                Return Me.pNameField
            End Get
            Set
                Me.pNameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Reply-side stored-procedure argument. It carries only name and value; direction, size and
    ''' type from the request form are not part of it.
    ''' </summary>
    <System.SerializableAttribute()>  _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabase"& _ 
        "Execute.NModels.NResponse")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class DatabaseExecute_Response_ActionStoredProcedureArgument
        
        Private pNameField As String
        
        ''' <summary>
        ''' The reply's xsi:type attribute decides the concrete type placed in this Object. A type
        ''' the serializer cannot build makes reading fail.
        ''' </summary>
        Private pValueField As Object
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
        Public Property pName() As String
            Get
                Return Me.pNameField
            End Get
            Set
                Me.pNameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=1)>  _
        Public Property pValue() As Object
            Get
                Return Me.pValueField
            End Get
            Set
                Me.pValueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Name/value pair used as one cell of a TableRow. Its properties have no p prefix, unlike the
    ''' rest of the file, so its elements are named Name and Value.
    ''' </summary>
    <System.SerializableAttribute()>  _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabase"& _ 
        "Execute.NModels")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class TableCell
        
        Private nameField As String
        
        ''' <summary>
        ''' Typed Object like the argument values, so each cell carries its own xsi:type and a
        ''' single row can mix value types.
        ''' </summary>
        Private valueField As Object
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=1)>  _
        Public Property Value() As Object
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A row is just an array of cells. The column name travels inside every cell rather than once
    ''' per table.
    ''' </summary>
    <System.SerializableAttribute()>  _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabase"& _ 
        "Execute.NModels")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class TableRow
        
        ''' <summary>
        ''' The cell array is kept as given; its length and cell order are not checked against any
        ''' other row.
        ''' </summary>
        Private pTableCellsField() As TableCell
        
        ''' <summary>
        ''' The array element itself may be written as nil when pTableCells is Nothing. The cell
        ''' items are declared non-nullable, so they carry no xsi:nil markers.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true, Order:=0),  _
         System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property pTableCells() As TableCell()
            Get
                Return Me.pTableCellsField
            End Get
            Set
                Me.pTableCellsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Base of the three DatabaseExecute response actions. Its XmlInclude list lets a member
    ''' declared as this class hold ActionTableToServer, ActionStoredProcedure or
    ''' ActionTableToClient, with xsi:type naming the concrete class. A further action class needs
    ''' its own entry here.
    ''' </summary>
    <System.SerializableAttribute()>  _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(DatabaseExecute_Response_ActionTableToServer)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DatabaseExecute_Response_ActionStoredProcedure)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DatabaseExecute_Response_ActionTableToClient)),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabase"& _ 
        "Execute.NModels.NResponse")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class DatabaseExecute_Response_BaseAction
        
        ''' <summary>
        ''' The action identifier is the only member shared by every derived action, so it is the
        ''' one place to match a result to its action.
        ''' </summary>
        Private pActionIdField As String
        
        ''' <summary>
        ''' This element has no IsNullable, so a Nothing identifier is omitted rather than written
        ''' as nil. The serializer writes it before any member of a derived class.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property pActionId() As String
            Get
                Return Me.pActionIdField
            End Get
            Set
                Me.pActionIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Result of an ActionTableToServer action: two counters written after the inherited action
    ''' identifier.
    ''' </summary>
    <System.SerializableAttribute()>  _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabase"& _ 
        "Execute.NModels.NResponse")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class DatabaseExecute_Response_ActionTableToServer
        Inherits PeltaTix.NCommunication.NService.DatabaseExecute_Response_BaseAction
        
        ''' <summary>
        ''' Both counters default to 0 with their flags False. A reply lacking pNumberOfRecordsAdded
        ''' leaves the value at 0 and pNumberOfRecordsAddedSpecified False, so the flag is the only
        ''' way to tell a missing count from a zero count.
        ''' </summary>
        Private pNumberOfRecordsAddedField As Integer
        
        Private pNumberOfRecordsAddedFieldSpecified As Boolean
        
        Private pNumberOfRecordsChangedField As Integer
        
        Private pNumberOfRecordsChangedFieldSpecified As Boolean
        
        ''' <summary>
        ''' Order restarts at 0 in a derived class because base members come first. The element
        ''' sequence is therefore pActionId, then pNumberOfRecordsAdded, then
        ''' pNumberOfRecordsChanged.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property pNumberOfRecordsAdded() As Integer
            Get
                Return Me.pNumberOfRecordsAddedField
            End Get
            Set
                Me.pNumberOfRecordsAddedField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pNumberOfRecordsAddedSpecified() As Boolean
            Get
                Return Me.pNumberOfRecordsAddedFieldSpecified
            End Get
            Set
                Me.pNumberOfRecordsAddedFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property pNumberOfRecordsChanged() As Integer
            Get
                Return Me.pNumberOfRecordsChangedField
            End Get
            Set
                Me.pNumberOfRecordsChangedField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pNumberOfRecordsChangedSpecified() As Boolean
            Get
                Return Me.pNumberOfRecordsChangedFieldSpecified
            End Get
            Set
                Me.pNumberOfRecordsChangedFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Result of a stored-procedure action: the returned arguments, each a name/value pair.
    ''' </summary>
    <System.SerializableAttribute()>  _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabase"& _ 
        "Execute.NModels.NResponse")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class DatabaseExecute_Response_ActionStoredProcedure
        Inherits PeltaTix.NCommunication.NService.DatabaseExecute_Response_BaseAction
        
        ''' <summary>
        ''' The array keeps the order in which the items appear in the XML.
        ''' </summary>
        Private pArgumentsField() As DatabaseExecute_Response_ActionStoredProcedureArgument
        
        ''' <summary>
        ''' The array element may be nil when the array is Nothing. Having no XmlArrayItem
        ''' attribute, each item uses the default element name derived from its type.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true, Order:=0)>  _
        Public Property pArguments() As DatabaseExecute_Response_ActionStoredProcedureArgument()
            Get
                Return Me.pArgumentsField
            End Get
            Set
                Me.pArgumentsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Result of an ActionTableToClient action: rows of cells plus two separately flagged record
    ''' counts.
    ''' </summary>
    <System.SerializableAttribute()>  _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabase"& _ 
        "Execute.NModels.NResponse")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class DatabaseExecute_Response_ActionTableToClient
        Inherits PeltaTix.NCommunication.NService.DatabaseExecute_Response_BaseAction
        
        Private pNumberOfRecordsField As Integer
        
        Private pNumberOfRecordsFieldSpecified As Boolean
        
        ''' <summary>
        ''' Each TableRow is itself an array of TableCell objects, so the result is a grid of
        ''' name/value cells with no separate column list.
        ''' </summary>
        Private pRowsField() As TableRow
        
        Private pTotalNumberOfRecordsField As Integer
        
        Private pTotalNumberOfRecordsFieldSpecified As Boolean
        
        ''' <summary>
        ''' pNumberOfRecords and pTotalNumberOfRecords are independent values with their own flags.
        ''' Nothing here ties either one to the length of pRows.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property pNumberOfRecords() As Integer
            Get
                Return Me.pNumberOfRecordsField
            End Get
            Set
                Me.pNumberOfRecordsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pNumberOfRecordsSpecified() As Boolean
            Get
                Return Me.pNumberOfRecordsFieldSpecified
            End Get
            Set
                Me.pNumberOfRecordsFieldSpecified = value
            End Set
        End Property
        
        ''' <summary>
        ''' Row items are qualified with the namespace of TableRow's own XmlType, not with this
        ''' class's namespace. If that string and TableRow's declaration drift apart, row elements
        ''' read back are treated as unknown and skipped.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=true, Order:=1),  _
         System.Xml.Serialization.XmlArrayItemAttribute(Namespace:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.ND"& _ 
            "atabaseExecute.NModels")>  _
        Public Property pRows() As TableRow()
            Get
                Return Me.pRowsField
            End Get
            Set
                Me.pRowsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Order 2 places the total after the rows. The full sequence is pActionId,
        ''' pNumberOfRecords, pRows, pTotalNumberOfRecords.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property pTotalNumberOfRecords() As Integer
            Get
                Return Me.pTotalNumberOfRecordsField
            End Get
            Set
                Me.pTotalNumberOfRecordsField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pTotalNumberOfRecordsSpecified() As Boolean
            Get
                Return Me.pTotalNumberOfRecordsFieldSpecified
            End Get
            Set
                Me.pTotalNumberOfRecordsFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One entry in an AgentGetRequests reply: action kind, comment, timestamp, identifier and
    ''' serial number. The three value-typed members carry Specified flags.
    ''' </summary>
    <System.SerializableAttribute()>  _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NAgentGetR"& _ 
        "equests.NModels.NResponse")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class AgentGetRequests_Response_Request
        
        Private pActionField As ERequestAction
        
        Private pActionFieldSpecified As Boolean
        
        Private pCommentField As String
        
        ''' <summary>
        ''' The Date is written as xs:dateTime text. When the element is absent, the field keeps its
        ''' default Date and pDateTimeSpecified stays False.
        ''' </summary>
        Private pDateTimeField As System.DateTime
        
        Private pDateTimeFieldSpecified As Boolean
        
        Private pGUIDField As String
        
        Private pSerialnoField As Integer
        
        Private pSerialnoFieldSpecified As Boolean
        
        ''' <summary>
        ''' pAction is an enum written by member name, so the member names of ERequestAction must
        ''' match on both sides.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property pAction() As ERequestAction
            Get
                Return Me.pActionField
            End Get
            Set
                Me.pActionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pActionSpecified() As Boolean
            Get
                Return Me.pActionFieldSpecified
            End Get
            Set
                Me.pActionFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=1)>  _
        Public Property pComment() As String
            Get
                Return Me.pCommentField
            End Get
            Set
                Me.pCommentField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Sent only while pDateTimeSpecified is True. A timestamp assigned without the flag never
        ''' reaches the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property pDateTime() As Date
            Get
                Return Me.pDateTimeField
            End Get
            Set
                Me.pDateTimeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pDateTimeSpecified() As Boolean
            Get
                Return Me.pDateTimeFieldSpecified
            End Get
            Set
                Me.pDateTimeFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=3)>  _
        Public Property pGUID() As String
            Get
                Return Me.pGUIDField
            End Get
            Set
                Me.pGUIDField = value
            End Set
        End Property
        
        ''' <summary>
        ''' pSerialno comes last, after pGUID. With pSerialnoSpecified False, a serial of 0 and a
        ''' missing serial look the same to any caller that ignores the flag.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property pSerialno() As Integer
            Get
                Return Me.pSerialnoField
            End Get
            Set
                Me.pSerialnoField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pSerialnoSpecified() As Boolean
            Get
                Return Me.pSerialnoFieldSpecified
            End Get
            Set
                Me.pSerialnoFieldSpecified = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Print template item: description, identifier and the template content as raw bytes.
    ''' </summary>
    <System.SerializableAttribute()>  _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NAgentGetP"& _ 
        "rintTemplates.NModels.NResponseItems")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class AgentGetPrintTemplates_Response_PrintTemplate
        
        Private pDescriptionField As String
        
        Private pGuidField As String
        
        ''' <summary>
        ''' The template bytes are held as a single array, so a whole template travels inside one
        ''' element.
        ''' </summary>
        Private pTemplateField() As Byte
        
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
        ''' base64Binary makes the bytes travel as Base64 text, where every 3 bytes become 4
        ''' characters. For example, a 300-byte template is sent as 400 characters. A Nothing array
        ''' becomes a nil element.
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
    ''' Weigh device item: address, device code, description, identifier and port. The code and the
    ''' port are value types with Specified flags.
    ''' </summary>
    <System.SerializableAttribute()>  _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NAgentGetW"& _ 
        "eighDevices.NModels.NResponseItems")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class AgentGetWeighDevices_Response_WeighDevice
        
        Private pAddressField As String
        
        ''' <summary>
        ''' As with every value-typed member in this file, the device code is written only while
        ''' pBrightCodeSpecified is True.
        ''' </summary>
        Private pBrightCodeField As EWeighDevice
        
        Private pBrightCodeFieldSpecified As Boolean
        
        Private pDescriptionField As String
        
        Private pGuidField As String
        
        ''' <summary>
        ''' The port is a plain Integer with no range check here. An unset port differs from port 0
        ''' only through pPortSpecified.
        ''' </summary>
        Private pPortField As Integer
        
        Private pPortFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
        Public Property pAddress() As String
            Get
                Return Me.pAddressField
            End Get
            Set
                Me.pAddressField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property pBrightCode() As EWeighDevice
            Get
                Return Me.pBrightCodeField
            End Get
            Set
                Me.pBrightCodeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pBrightCodeSpecified() As Boolean
            Get
                Return Me.pBrightCodeFieldSpecified
            End Get
            Set
                Me.pBrightCodeFieldSpecified = value
            End Set
        End Property
        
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
        ''' Order 4 puts pPort after pGuid, following the alphabetical sequence. A new member must
        ''' be slotted in so that sequence still holds.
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
    ''' Client item in an AgentGetClients reply: dealer, identifier, last request time, license,
    ''' product and version. All are strings except the time.
    ''' </summary>
    <System.SerializableAttribute()>  _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NAgentGetC"& _ 
        "lients.NModels.NResponse")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class AgentGetClients_Response_Client
        
        Private pDealerField As String
        
        Private pGuidField As String
        
        ''' <summary>
        ''' Only the time is a value type, so it is the one member here with a Specified flag. A
        ''' reply without that element leaves pLastRequestSpecified False.
        ''' </summary>
        Private pLastRequestField As System.DateTime
        
        Private pLastRequestFieldSpecified As Boolean
        
        Private pLicenseField As String
        
        Private pProductField As String
        
        Private pVersionField As String
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
        Public Property pDealer() As String
            Get
                Return Me.pDealerField
            End Get
            Set
                Me.pDealerField = value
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
        ''' Order 2 places pLastRequest between pGuid and pLicense, keeping the alphabetical order
        ''' used throughout the file.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property pLastRequest() As Date
            Get
                Return Me.pLastRequestField
            End Get
            Set
                Me.pLastRequestField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pLastRequestSpecified() As Boolean
            Get
                Return Me.pLastRequestFieldSpecified
            End Get
            Set
                Me.pLastRequestFieldSpecified = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=3)>  _
        Public Property pLicense() As String
            Get
                Return Me.pLicenseField
            End Get
            Set
                Me.pLicenseField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=4)>  _
        Public Property pProduct() As String
            Get
                Return Me.pProductField
            End Get
            Set
                Me.pProductField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=5)>  _
        Public Property pVersion() As String
            Get
                Return Me.pVersionField
            End Get
            Set
                Me.pVersionField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Print device item with the same shape as the weigh device item but an EPrintDevice code. The
    ''' two classes have different XML namespaces, so XML for one is not read as the other.
    ''' </summary>
    <System.SerializableAttribute()>  _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NAgentGetP"& _ 
        "rintDevices.NModels.NResponseItems")>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class AgentGetPrintDevices_Response_PrintDevice
        
        Private pAddressField As String
        
        ''' <summary>
        ''' The device code is omitted when sending unless pBrightCodeSpecified is True.
        ''' </summary>
        Private pBrightCodeField As EPrintDevice
        
        Private pBrightCodeFieldSpecified As Boolean
        
        Private pDescriptionField As String
        
        Private pGuidField As String
        
        Private pPortField As Integer
        
        Private pPortFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
        Public Property pAddress() As String
            Get
                Return Me.pAddressField
            End Get
            Set
                Me.pAddressField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property pBrightCode() As EPrintDevice
            Get
                Return Me.pBrightCodeField
            End Get
            Set
                Me.pBrightCodeField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pBrightCodeSpecified() As Boolean
            Get
                Return Me.pBrightCodeFieldSpecified
            End Get
            Set
                Me.pBrightCodeFieldSpecified = value
            End Set
        End Property
        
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
        ''' pPort again needs its flag set to be sent. For example, a device given pPort = 9100 with
        ''' pPortSpecified left False goes out with no port element.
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
    
End Namespace
