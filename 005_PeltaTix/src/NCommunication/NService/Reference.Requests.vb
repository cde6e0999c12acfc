' Request payload classes that the XmlSerializer turns into XML for a remote service, one class
' per operation, plus the table, column, condition and action pieces that a database request is
' built from. A caller creates an object, fills its properties, and hands it to the serializer.
' The serializer writes each property as a child element in the sequence set by its Order value,
' under the contract namespace given by the class's XmlType attribute. A value-type member is
' written only when its paired Specified flag is True, so the value and its flag have to be set
' together. A database request holds an array of actions, and the runtime subclass of each item
' decides which kind of action the XML describes.
Namespace NCommunication.NService

    ''' <summary>
    ''' One condition in a table request: a column, a comparison kind and a value, written in that
    ''' sequence by Order values 0 to 2. The attributes on the class are the same on every class
    ''' here: XmlType fixes the namespace, Serializable allows runtime serialization, and
    ''' DebuggerStepThrough makes the debugger step over these simple accessors.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabaseExecute.NModels.NRequest"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class DatabaseExecute_Request_WhereCondition

        ''' <summary>
        ''' Holds the column the condition applies to. Because its property sets IsNullable, a
        ''' Nothing column is still written, as an empty element marked xsi:nil="true", rather than
        ''' being left out.
        ''' </summary>
        Private pColumnField As TableColumn

        ''' <summary>
        ''' A new instance holds the enum value 0 here. That value is not written unless
        ''' pCompareTypeFieldSpecified is also set to True.
        ''' </summary>
        Private pCompareTypeField As EWhereConditionCompareType

        Private pCompareTypeFieldSpecified As Boolean

        ''' <summary>
        ''' Declared as Object, so the serializer adds an xsi:type attribute that names the runtime
        ''' type, for example xsd:int for an Integer 5 or xsd:string for text. A runtime type that
        ''' the serializer was not told about makes serialization throw an
        ''' InvalidOperationException.
        ''' </summary>
        Private pValueField As Object

        ''' <summary>
        ''' DebuggerNonUserCode, together with the class's DebuggerStepThrough, keeps this
        ''' constructor out of the debugger's stepping. MyBase.New only runs the Object constructor.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=0)> _
        Public Property pColumn() As TableColumn
            Get
                Return Me.pColumnField
            End Get
            Set(value As TableColumn)
                Me.pColumnField = value
            End Set
        End Property

        ''' <summary>
        ''' There is no IsNullable here because an enum can never be Nothing. Whether the element
        ''' appears at all is controlled by pCompareTypeSpecified instead.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)> _
        Public Property pCompareType() As EWhereConditionCompareType
            Get
                Return Me.pCompareTypeField
            End Get
            Set(value As EWhereConditionCompareType)
                Me.pCompareTypeField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this flag out of the XML itself. When writing, the serializer checks the
        ''' flag before it emits pCompareType. When reading, it sets the flag to True if the element
        ''' was present. If the flag is left False, as on a new instance, no compare type is sent
        ''' even after pCompareType has been assigned.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property pCompareTypeSpecified() As Boolean
            Get
                Return Me.pCompareTypeFieldSpecified
            End Get
            Set(value As Boolean)
                Me.pCompareTypeFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=2)> _
        Public Property pValue() As Object
            Get
                Return Me.pValueField
            End Get
            Set(value As Object)
                Me.pValueField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Describes one column by name, size and type. The same shape is reused for selected columns,
    ''' written columns, unique columns and a condition's column, so a change here affects all of
    ''' those places.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabaseExecute.NModels.NRequest"), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class TableColumn

        ''' <summary>
        ''' As a string it falls under the IsNullable rule of its property: Nothing goes out as a
        ''' nil element, while an empty string goes out as an empty element.
        ''' </summary>
        Private pNameField As String

        ''' <summary>
        ''' Example: with pSize set to 50 and pSizeFieldSpecified left False, no pSize element is
        ''' written, and the 50 never leaves the client.
        ''' </summary>
        Private pSizeField As Integer

        Private pSizeFieldSpecified As Boolean

        ''' <summary>
        ''' Follows the same rule as the size. The type element is written only while
        ''' pTypeFieldSpecified is True; otherwise the field keeps the enum value 0 and is silently
        ''' skipped.
        ''' </summary>
        Private pTypeField As OdbcType

        Private pTypeFieldSpecified As Boolean

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=0)> _
        Public Property pName() As String
            Get
                Return Me.pNameField
            End Get
            Set(value As String)
                Me.pNameField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)> _
        Public Property pSize() As Integer
            Get
                Return Me.pSizeField
            End Get
            Set(value As Integer)
                Me.pSizeField = value
            End Set
        End Property

        ''' <summary>
        ''' This flag and pTypeSpecified are the switches the serializer reads for the two Integer
        ''' and enum members above. They must be set to True by the caller, because assigning pSize
        ''' or pType does not set them.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property pSizeSpecified() As Boolean
            Get
                Return Me.pSizeFieldSpecified
            End Get
            Set(value As Boolean)
                Me.pSizeFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=2)> _
        Public Property pType() As OdbcType
            Get
                Return Me.pTypeField
            End Get
            Set(value As OdbcType)
                Me.pTypeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property pTypeSpecified() As Boolean
            Get
                Return Me.pTypeFieldSpecified
            End Get
            Set(value As Boolean)
                Me.pTypeFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Common part of every database action. The three XmlInclude entries register the subclasses,
    ''' so an array typed as this base class can hold them. The serializer then tags each item with
    ''' an xsi:type naming its subclass, and that tag is what separates a stored procedure action
    ''' from the two table actions in the XML. A new subclass without its own XmlInclude here cannot
    ''' be written through such an array.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DatabaseExecute_Request_ActionStoredProcedure)), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabaseExecute.NModels.NRequest"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DatabaseExecute_Request_ActionTableToClient)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DatabaseExecute_Request_ActionTableToServer))> _
    Public Class DatabaseExecute_Request_BaseAction

        ''' <summary>
        ''' Its property has no IsNullable, so a Nothing id is left out of the XML entirely instead
        ''' of being sent as nil.
        ''' </summary>
        Private pActionIdField As String

        ''' <summary>
        ''' The class does not derive this enum from its own subclass, so the caller sets it,
        ''' together with pActionTypeFieldSpecified, separately from choosing which subclass to
        ''' create.
        ''' </summary>
        Private pActionTypeField As EActionType

        Private pActionTypeFieldSpecified As Boolean

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Order 0 and 1 here come before the elements of any subclass, because the serializer
        ''' writes base-class members first.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)> _
        Public Property pActionId() As String
            Get
                Return Me.pActionIdField
            End Get
            Set(value As String)
                Me.pActionIdField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)> _
        Public Property pActionType() As EActionType
            Get
                Return Me.pActionTypeField
            End Get
            Set(value As EActionType)
                Me.pActionTypeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property pActionTypeSpecified() As Boolean
            Get
                Return Me.pActionTypeFieldSpecified
            End Get
            Set(value As Boolean)
                Me.pActionTypeFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Action that names a stored procedure and carries its argument list. Its Order values start
    ''' again at 0, but its elements still follow the inherited pActionId and pActionType in the
    ''' output.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabaseExecute.NModels.NRequest")> _
    Public Class DatabaseExecute_Request_ActionStoredProcedure
        Inherits DatabaseExecute_Request_BaseAction

        Private pArgumentsField() As DatabaseExecute_Request_ActionStoredProcedureArgument

        Private pStoredProcedureNameField As String

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' XmlArray wraps the arguments in a single pArguments element, with one child per item in
        ''' array order. Because IsNullable is set, a Nothing array is written as a nil wrapper,
        ''' while an empty array gives an empty wrapper. The two cases produce different XML.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=True, Order:=0)> _
        Public Property pArguments() As DatabaseExecute_Request_ActionStoredProcedureArgument()
            Get
                Return Me.pArgumentsField
            End Get
            Set(value As DatabaseExecute_Request_ActionStoredProcedureArgument())
                Me.pArgumentsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=1)> _
        Public Property pStoredProcedureName() As String
            Get
                Return Me.pStoredProcedureNameField
            End Get
            Set(value As String)
                Me.pStoredProcedureNameField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Action that carries rows for a named table, along with column definitions, a set of unique
    ''' columns and two Boolean delete flags. Its six elements follow in the alphabetical order of
    ''' their names, from pColumns to pUniqueColumns.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabaseExecute.NModels.NRequest"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class DatabaseExecute_Request_ActionTableToServer
        Inherits DatabaseExecute_Request_BaseAction

        Private pColumnsField() As TableColumn

        ''' <summary>
        ''' A plain Boolean that defaults to False. Setting it to True has no effect on the wire
        ''' unless pDeleteBeforeAddYNFieldSpecified is also True, because otherwise the element is
        ''' left out.
        ''' </summary>
        Private pDeleteBeforeAddYNField As Boolean

        Private pDeleteBeforeAddYNFieldSpecified As Boolean

        ''' <summary>
        ''' Follows the same Specified rule as the flag above, and is written right after it as
        ''' Order 2.
        ''' </summary>
        Private pDeleteRowsYNField As Boolean

        Private pDeleteRowsYNFieldSpecified As Boolean

        ''' <summary>
        ''' The setter stores whatever array reference it receives. Changes the caller makes to that
        ''' array before serialization will therefore show up in the XML.
        ''' </summary>
        Private pRowsField() As TableRow

        Private pTableNameField As String

        Private pUniqueColumnsField() As TableColumn

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=True, Order:=0)> _
        Public Property pColumns() As TableColumn()
            Get
                Return Me.pColumnsField
            End Get
            Set(value As TableColumn())
                Me.pColumnsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)> _
        Public Property pDeleteBeforeAddYN() As Boolean
            Get
                Return Me.pDeleteBeforeAddYNField
            End Get
            Set(value As Boolean)
                Me.pDeleteBeforeAddYNField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property pDeleteBeforeAddYNSpecified() As Boolean
            Get
                Return Me.pDeleteBeforeAddYNFieldSpecified
            End Get
            Set(value As Boolean)
                Me.pDeleteBeforeAddYNFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=2)> _
        Public Property pDeleteRowsYN() As Boolean
            Get
                Return Me.pDeleteRowsYNField
            End Get
            Set(value As Boolean)
                Me.pDeleteRowsYNField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property pDeleteRowsYNSpecified() As Boolean
            Get
                Return Me.pDeleteRowsYNFieldSpecified
            End Get
            Set(value As Boolean)
                Me.pDeleteRowsYNFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' The wrapper element is in this class's NRequest namespace. The XmlArrayItem attribute,
        ''' however, puts each row item in the NModels namespace one level up, so the row elements
        ''' are qualified differently from their wrapper.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=True, Order:=3), _
         System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabaseExecute.NModels")> _
        Public Property pRows() As TableRow()
            Get
                Return Me.pRowsField
            End Get
            Set(value As TableRow())
                Me.pRowsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=4)> _
        Public Property pTableName() As String
            Get
                Return Me.pTableNameField
            End Get
            Set(value As String)
                Me.pTableNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Has the same element type as pColumns but is written last, as Order 5. A Nothing array
        ''' goes out as a nil wrapper.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=True, Order:=5)> _
        Public Property pUniqueColumns() As TableColumn()
            Get
                Return Me.pUniqueColumnsField
            End Get
            Set(value As TableColumn())
                Me.pUniqueColumnsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Action that names a table, the columns involved, an optional cap on the number of records
    ''' and a list of conditions. As with the other actions, the inherited id and type elements come
    ''' first.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabaseExecute.NModels.NRequest"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class DatabaseExecute_Request_ActionTableToClient
        Inherits DatabaseExecute_Request_BaseAction

        Private pColumnsField() As TableColumn

        ''' <summary>
        ''' A nullable Integer combined with a Specified flag gives three outcomes. With the flag
        ''' False, no element is written. With the flag True and a value of 100, the element carries
        ''' 100. With the flag True and a value of Nothing, the element is written marked xsi:nil.
        ''' </summary>
        Private pMaxNumberOfRecordsField As System.Nullable(Of Integer)

        Private pMaxNumberOfRecordsFieldSpecified As Boolean

        Private pTableNameField As String

        Private pWhereConditionsField() As DatabaseExecute_Request_WhereCondition

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=True, Order:=0)> _
        Public Property pColumns() As TableColumn()
            Get
                Return Me.pColumnsField
            End Get
            Set(value As TableColumn())
                Me.pColumnsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=1)> _
        Public Property pMaxNumberOfRecords() As System.Nullable(Of Integer)
            Get
                Return Me.pMaxNumberOfRecordsField
            End Get
            Set(value As System.Nullable(Of Integer))
                Me.pMaxNumberOfRecordsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property pMaxNumberOfRecordsSpecified() As Boolean
            Get
                Return Me.pMaxNumberOfRecordsFieldSpecified
            End Get
            Set(value As Boolean)
                Me.pMaxNumberOfRecordsFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=2)> _
        Public Property pTableName() As String
            Get
                Return Me.pTableNameField
            End Get
            Set(value As String)
                Me.pTableNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Each condition becomes one child element of the pWhereConditions wrapper, in array
        ''' order. A Nothing array becomes a nil wrapper, and an empty array becomes an empty
        ''' wrapper.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(IsNullable:=True, Order:=3)> _
        Public Property pWhereConditions() As DatabaseExecute_Request_WhereCondition()
            Get
                Return Me.pWhereConditionsField
            End Get
            Set(value As DatabaseExecute_Request_WhereCondition())
                Me.pWhereConditionsField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Has no members of its own, so its XML holds only what Request contributes, written under
    ''' this class's type name and namespace. The other member-less request classes below work the
    ''' same way.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NSessionClose.NModels"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class SessionClose_Request
        Inherits Request

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NAgentGetDatabases.NModels"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class AgentGetDatabases_Request
        Inherits Request

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Request built from a device id string, a template id string and an argument list. All three
    ''' members are reference types with IsNullable, so any that is Nothing goes out as a nil
    ''' element rather than being dropped.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NPrintJob.NModels"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class PrintJob_Request
        Inherits Request

        Private pPrintDeviceGuidField As String

        Private pPrintJobArgumentsField() As PrintJob_Request_PrintJobArgument

        Private pPrintTemplateGuidField As String

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=0)> _
        Public Property pPrintDeviceGuid() As String
            Get
                Return Me.pPrintDeviceGuidField
            End Get
            Set(value As String)
                Me.pPrintDeviceGuidField = value
            End Set
        End Property

        ''' <summary>
        ''' The wrapper element stays in this class's NPrintJob.NModels namespace. Each argument
        ''' item, though, is written in the NRequestItems namespace set by XmlArrayItem.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NPrintJob.NModels.NRequestItems"), _
         System.Xml.Serialization.XmlArrayAttribute(IsNullable:=True, Order:=1)> _
        Public Property pPrintJobArguments() As PrintJob_Request_PrintJobArgument()
            Get
                Return Me.pPrintJobArgumentsField
            End Get
            Set(value As PrintJob_Request_PrintJobArgument())
                Me.pPrintJobArgumentsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=2)> _
        Public Property pPrintTemplateGuid() As String
            Get
                Return Me.pPrintTemplateGuidField
            End Get
            Set(value As String)
                Me.pPrintTemplateGuidField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Another member-less request: only its type, its namespace and the members inherited from
    ''' Request reach the XML.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NAgentGetSettings.NModels"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")> _
    Public Class AgentGetSettings_Request
        Inherits Request

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Top-level database request. It carries an ODBC name, a user name and a password as strings,
    ''' plus the ordered list of actions. Any members inherited from Request are written before
    ''' these four elements.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabaseExecute.NModels"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class DatabaseExecute_Request
        Inherits Request

        ''' <summary>
        ''' Typed as the base action, so the array can mix stored procedure actions and both table
        ''' actions. Each item is written in array order and tagged with its runtime subclass
        ''' through the XmlInclude list on the base class.
        ''' </summary>
        Private pActionsField() As DatabaseExecute_Request_BaseAction

        Private pOdbcNameField As String

        Private pUserNameField As String

        Private pUserPasswordField As String

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The items are placed in the NRequest namespace where the action classes are declared,
        ''' while the wrapper stays in this class's NDatabaseExecute.NModels namespace.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabaseExecute.NModels.NRequest"), _
         System.Xml.Serialization.XmlArrayAttribute(IsNullable:=True, Order:=0)> _
        Public Property pActions() As DatabaseExecute_Request_BaseAction()
            Get
                Return Me.pActionsField
            End Get
            Set(value As DatabaseExecute_Request_BaseAction())
                Me.pActionsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=1)> _
        Public Property pOdbcName() As String
            Get
                Return Me.pOdbcNameField
            End Get
            Set(value As String)
                Me.pOdbcNameField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=2)> _
        Public Property pUserName() As String
            Get
                Return Me.pUserNameField
            End Get
            Set(value As String)
                Me.pUserNameField = value
            End Set
        End Property

        ''' <summary>
        ''' Written like the other strings: Nothing becomes a nil element, and any other value is
        ''' written as element text.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=3)> _
        Public Property pUserPassword() As String
            Get
                Return Me.pUserPasswordField
            End Get
            Set(value As String)
                Me.pUserPasswordField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries only a file name string, which is written as a nil element when it is Nothing.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NFileToClient.NModels"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class FileToClient_Request
        Inherits Request

        Private pFileNameField As String

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=0)> _
        Public Property pFileName() As String
            Get
                Return Me.pFileNameField
            End Get
            Set(value As String)
                Me.pFileNameField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Request with one optional serial number that acts as a starting point. Its namespace is
    ''' NAgentGetRequests.NModels.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NAgentGetRequests.NModels"), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class AgentGetRequests_Request
        Inherits Request

        ''' <summary>
        ''' Example: with pFromSerialnoFieldSpecified False, nothing is written. With the flag True
        ''' and a value of 42, the element holds 42. With the flag True and a value of Nothing, the
        ''' element is sent as nil.
        ''' </summary>
        Private pFromSerialnoField As System.Nullable(Of Integer)

        Private pFromSerialnoFieldSpecified As Boolean

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=0)> _
        Public Property pFromSerialno() As System.Nullable(Of Integer)
            Get
                Return Me.pFromSerialnoField
            End Get
            Set(value As System.Nullable(Of Integer))
                Me.pFromSerialnoField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property pFromSerialnoSpecified() As Boolean
            Get
                Return Me.pFromSerialnoFieldSpecified
            End Get
            Set(value As Boolean)
                Me.pFromSerialnoFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Member-less request, placed in the NAgentGetPrintTemplates.NModels namespace.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NAgentGetPrintTemplates.NModels"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class AgentGetPrintTemplates_Request
        Inherits Request

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NAgentGetWeighDevices.NModels"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class AgentGetWeighDevices_Request
        Inherits Request

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Identifies one print template by a string id. The id is written as a nil element when it is
    ''' Nothing.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NAgentDeletePrintTemplate.NModels"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")> _
    Public Class AgentDeletePrintTemplate_Request
        Inherits Request

        Private pPrintTemplateGuidField As String

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=0)> _
        Public Property pPrintTemplateGuid() As String
            Get
                Return Me.pPrintTemplateGuidField
            End Get
            Set(value As String)
                Me.pPrintTemplateGuidField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Identifies one print device by a string id, with the same nil handling as the template id
    ''' above.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NAgentDeletePrintDevice.NModels"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class AgentDeletePrintDevice_Request
        Inherits Request

        Private pPrintDeviceGuidField As String

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=0)> _
        Public Property pPrintDeviceGuid() As String
            Get
                Return Me.pPrintDeviceGuidField
            End Get
            Set(value As String)
                Me.pPrintDeviceGuidField = value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NAgentGetClients.NModels")> _
    Public Class AgentGetClients_Request
        Inherits Request

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Request with a single enum member, pFileDirection, paired with its Specified flag.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NFileList.NModels"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class FileList_Request
        Inherits Request

        ''' <summary>
        ''' A new instance holds the enum value 0 with its flag False. The direction element is
        ''' therefore absent from the XML until both the value and pFileDirectionFieldSpecified have
        ''' been set.
        ''' </summary>
        Private pFileDirectionField As EFileDirection

        Private pFileDirectionFieldSpecified As Boolean

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)> _
        Public Property pFileDirection() As EFileDirection
            Get
                Return Me.pFileDirectionField
            End Get
            Set(value As EFileDirection)
                Me.pFileDirectionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property pFileDirectionSpecified() As Boolean
            Get
                Return Me.pFileDirectionFieldSpecified
            End Get
            Set(value As Boolean)
                Me.pFileDirectionFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Describes a print device to store, using three strings (address, description, id), one enum
    ''' code and an Integer port. The enum and the port follow the Specified rule, and the three
    ''' strings are sent as nil when they are Nothing.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NAgentSavePrintDevice.NModels"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")> _
    Public Class AgentSavePrintDevice_Request
        Inherits Request

        Private pAddressField As String

        Private pBrightCodeField As EPrintDevice

        Private pBrightCodeFieldSpecified As Boolean

        Private pDescriptionField As String

        Private pGuidField As String

        ''' <summary>
        ''' Example: with pPort set to 9100 and pPortFieldSpecified True, the port element carries
        ''' 9100. If the flag is left False, the port is dropped even though the field still holds
        ''' 9100.
        ''' </summary>
        Private pPortField As Integer

        Private pPortFieldSpecified As Boolean

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=0)> _
        Public Property pAddress() As String
            Get
                Return Me.pAddressField
            End Get
            Set(value As String)
                Me.pAddressField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)> _
        Public Property pBrightCode() As EPrintDevice
            Get
                Return Me.pBrightCodeField
            End Get
            Set(value As EPrintDevice)
                Me.pBrightCodeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property pBrightCodeSpecified() As Boolean
            Get
                Return Me.pBrightCodeFieldSpecified
            End Get
            Set(value As Boolean)
                Me.pBrightCodeFieldSpecified = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=2)> _
        Public Property pDescription() As String
            Get
                Return Me.pDescriptionField
            End Get
            Set(value As String)
                Me.pDescriptionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=3)> _
        Public Property pGuid() As String
            Get
                Return Me.pGuidField
            End Get
            Set(value As String)
                Me.pGuidField = value
            End Set
        End Property

        ''' <summary>
        ''' Order 4 puts the port last, after the id. Its XmlElement has no IsNullable because an
        ''' Integer cannot be Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)> _
        Public Property pPort() As Integer
            Get
                Return Me.pPortField
            End Get
            Set(value As Integer)
                Me.pPortField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property pPortSpecified() As Boolean
            Get
                Return Me.pPortFieldSpecified
            End Get
            Set(value As Boolean)
                Me.pPortFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries a file's content and name, with the content written first as Order 0.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NFileToServer.NModels"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class FileToServer_Request
        Inherits Request

        ''' <summary>
        ''' The setter keeps the caller's array reference. Bytes changed in that array before
        ''' serialization are the bytes that get sent.
        ''' </summary>
        Private pFileContentField() As Byte

        Private pFileNameField As String

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The bytes are written as base64 text, which uses four characters for every three bytes,
        ''' so a 300-byte file becomes 400 characters inside the element. A Nothing array becomes
        ''' nil, and an empty array becomes an empty element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", IsNullable:=True, Order:=0)> _
        Public Property pFileContent() As Byte()
            Get
                Return Me.pFileContentField
            End Get
            Set(value As Byte())
                Me.pFileContentField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=1)> _
        Public Property pFileName() As String
            Get
                Return Me.pFileNameField
            End Get
            Set(value As String)
                Me.pFileNameField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Identifies one weigh device by a string id, and it is the last request class here. As with
    ''' the other delete requests, a Nothing id goes out as a nil element.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NAgentDeleteWeighDevice.NModels"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class AgentDeleteWeighDevice_Request
        Inherits Request

        Private pWeighDeviceGuidField As String

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=0)> _
        Public Property pWeighDeviceGuid() As String
            Get
                Return Me.pWeighDeviceGuidField
            End Get
            Set(value As String)
                Me.pWeighDeviceGuidField = value
            End Set
        End Property
    End Class
End Namespace
