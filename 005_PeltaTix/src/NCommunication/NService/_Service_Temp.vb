' Declares the request/response operations of the index service and the enums its messages carry.
' Each IIndex operation takes one typed request object and returns a matching response object.
' ERequestAction gives each operation except mIsAvailable its own code. Every enum is
' XML-serializable under a fixed contract namespace, so both the member names and that namespace
' must match what the server expects.
Namespace NCommunication.NService
    
    ''' <summary>
    ''' Every operation is a synchronous call of the form Function mX(XRequest) As XResponse. Adding
    ''' an operation means adding its request and response types, and usually an ERequestAction
    ''' member too.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")>  _
    Public Interface IIndex
        
        ''' <summary>
        ''' This is the only operation that uses the plain Request/Response types and has no
        ''' ERequestAction member.
        ''' </summary>
        Function mIsAvailable(ByVal iRequest As Request) As Response
        
        Function mAgentDeletePrintDevice(ByVal iRequest As AgentDeletePrintDevice_Request) As AgentDeletePrintDevice_Response
        
        Function mAgentDeletePrintTemplate(ByVal iRequest As AgentDeletePrintTemplate_Request) As AgentDeletePrintTemplate_Response
        
        Function mAgentDeleteWeighDevice(ByVal iRequest As AgentDeleteWeighDevice_Request) As AgentDeleteWeighDevice_Response
        
        Function mAgentGetAbout(ByVal iRequest As AgentGetAbout_Request) As AgentGetAbout_Response
        
        Function mAgentGetClients(ByVal iRequest As AgentGetClients_Request) As AgentGetClients_Response
        
        Function mAgentGetPrintDevices(ByVal iRequest As AgentGetPrintDevices_Request) As AgentGetPrintDevices_Response
        
        Function mAgentGetPrintTemplates(ByVal iRequest As AgentGetPrintTemplates_Request) As AgentGetPrintTemplates_Response
        
        Function mAgentGetRequests(ByVal iRequest As AgentGetRequests_Request) As AgentGetRequests_Response
        
        Function mAgentGetSettings(ByVal iRequest As AgentGetSettings_Request) As AgentGetSettings_Response
        
        Function mAgentGetWeighDevices(ByVal iRequest As AgentGetWeighDevices_Request) As AgentGetWeighDevices_Response
        
        Function mAgentSavePrintDevice(ByVal iRequest As AgentSavePrintDevice_Request) As AgentSavePrintDevice_Response
        
        Function mAgentSavePrintTemplate(ByVal iRequest As AgentSavePrintTemplate_Request) As AgentSavePrintTemplate_Response
        
        Function mAgentSaveSettings(ByVal iRequest As AgentSaveSettings_Request) As AgentSaveSettings_Response
        
        Function mAgentSaveWeighDevice(ByVal iRequest As AgentSaveWeighDevice_Request) As AgentSaveWeighDevice_Response
        
        Function mAgentGetDatabases(ByVal iRequest As AgentGetDatabases_Request) As AgentGetDatabases_Response
        
        Function mFileInfo(ByVal iRequest As FileInfo_Request) As FileInfo_Response
        
        Function mFileList(ByVal iRequest As FileList_Request) As FileList_Response
        
        Function mFileToClient(ByVal iRequest As FileToClient_Request) As FileToClient_Response
        
        Function mFileToServer(ByVal iRequest As FileToServer_Request) As FileToServer_Response
        
        Function mPrintJob(ByVal iRequest As PrintJob_Request) As PrintJob_Response
        
        Function mSessionClose(ByVal iRequest As SessionClose_Request) As SessionClose_Response
        
        Function mSessionOpen(ByVal iRequest As SessionOpen_Request) As SessionOpen_Response
        
        Function mWeighMeasurement(ByVal iRequest As WeighMeasurement_Request) As WeighMeasurement_Response
        
        Function mDatabaseExecute(ByVal iRequest As DatabaseExecute_Request) As DatabaseExecute_Response
    End Interface
    
    ''' <summary>
    ''' Selects what a database-execute request does. An Integer-backed field left unassigned is 0,
    ''' so it defaults to STORED_PROCEDURE rather than to a neutral value.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabaseExecute" & _ 
        ".NEnums"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    Public Enum EActionType As Integer
        
        STORED_PROCEDURE = 0
        
        TABLE_TO_SERVER = 1
        
        TABLE_TO_CLIENT = 2
    End Enum
    
    ''' <summary>
    ''' NOTSET is 0, so a direction that is never assigned reads as NOTSET instead of silently
    ''' meaning TOSERVER.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NGeneral.NEnums"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    Public Enum EFileDirection As Integer
        
        NOTSET = 0
        
        TOSERVER = 1
        
        TOCLIENT = 2
    End Enum
    
    ''' <summary>
    ''' Unlike the NOTSET enums, an unassigned field here is 0 and therefore means ZEBRA; UNKNOWN
    ''' sits at the end with the value 2.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NData.NEnums"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    Public Enum EPrintDevice As Integer
        
        ZEBRA = 0
        
        FILE = 1
        
        UNKNOWN = 2
    End Enum
    
    ''' <summary>
    ''' Tells how a print-job argument is rendered, either as TEXT (0, the default) or as BARCODE.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NData.NEnums"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    Public Enum EPrintJobArgument As Integer
        
        TEXT = 0
        
        BARCODE = 1
    End Enum
    
    ''' <summary>
    ''' Holds one member for each of the 24 IIndex operations other than mIsAvailable. The numbering
    ''' follows its own order, not the order of the interface: for example, AGENT_GETDATABASES is 7
    ''' here, while mAgentGetDatabases comes last among the agent operations in IIndex. Look the
    ''' code up by name rather than by position.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NData.NEnums"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    Public Enum ERequestAction As Integer
        
        NOTSET = 0
        
        SESSION_CLOSE = 1
        
        SESSION_OPEN = 2
        
        AGENT_DELETEPRINTDEVICE = 3
        
        AGENT_DELETEPRINTTEMPLATE = 4
        
        AGENT_DELETEWEIGHDEVICE = 5
        
        AGENT_GETABOUT = 6
        
        AGENT_GETDATABASES = 7
        
        AGENT_GETCLIENTS = 8
        
        AGENT_GETPRINTDEVICES = 9
        
        AGENT_GETPRINTTEMPLATES = 10
        
        AGENT_GETREQUESTS = 11
        
        AGENT_GETSETTINGS = 12
        
        AGENT_GETWEIGHDEVICES = 13
        
        AGENT_SAVEPRINTDEVICE = 14
        
        AGENT_SAVEPRINTTEMPLATE = 15
        
        AGENT_SAVESETTINGS = 16
        
        AGENT_SAVEWEIGHDEVICE = 17
        
        FILE_INFO = 18
        
        FILE_LIST = 19
        
        FILE_TOCLIENT = 20
        
        FILE_TOSERVER = 21
        
        PRINT_JOB = 22
        
        WEIGH_MEASUREMENT = 23
        
        ''' <summary>
        ''' New operations are appended after the highest value, so the existing codes keep their
        ''' numbers.
        ''' </summary>
        DATABASE_EXECUTE = 24
    End Enum
    
    ''' <summary>
    ''' A response whose state is never set reads 0, which is NOTSET, so callers can tell an
    ''' unfilled response apart from OK (1).
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NGeneral.NEnums"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    Public Enum EResponseState As Integer
        
        ''' <summary>
        ''' Here NOTSET is distinct from FAILED (3), so only an explicit state marks a call as
        ''' having succeeded or failed.
        ''' </summary>
        NOTSET = 0
        
        OK = 1
        
        WARNING = 2
        
        FAILED = 3
    End Enum
    
    ''' <summary>
    ''' Gives the direction of a stored-procedure argument. RESULT (3) is listed separately from OUT
    ''' and IN_OUT.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabaseExecute" & _ 
        ".NEnums"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    Public Enum EStoredProcedureArgumentDirection As Integer
        
        ''' <summary>
        ''' The brackets are needed because In is a Visual Basic keyword; the member name itself is
        ''' IN.
        ''' </summary>
        [IN] = 0
        
        OUT = 1
        
        IN_OUT = 2
        
        RESULT = 3
    End Enum
    
    ''' <summary>
    ''' As with EPrintDevice, 0 is a real device type (NAWI), so an unassigned field means NAWI and
    ''' not UNKNOWN.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NData.NEnums"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    Public Enum EWeighDevice As Integer
        
        NAWI = 0
        
        RANDOM = 1
        
        UNKNOWN = 2
    End Enum
    
    ''' <summary>
    ''' Holds only equality and inequality comparisons for where conditions; an unassigned field
    ''' compares with IS_EQUAL.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/BRIGHT_Net_Server_Library.NActions.NDatabaseExecute" & _ 
        ".NEnums"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    Public Enum EWhereConditionCompareType As Integer
        
        IS_EQUAL = 0
        
        NOT_EQUAL = 1
    End Enum
    
    ''' <summary>
    ''' A local copy of an ODBC column-type enum placed under the System.Data.Odbc contract
    ''' namespace. With XmlSerializer, enum members travel by name, so these names must match the
    ''' server's, while the numbers here only matter to code that casts them.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/System.Data.Odbc"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("NetCFSvcUtil", "3.5.0.0")>  _
    Public Enum OdbcType As Integer
        
        BigInt = 0
        
        Binary = 1
        
        Bit = 2
        
        ''' <summary>
        ''' Char, Decimal, Double and Date are bracketed because they are Visual Basic type
        ''' keywords; the serialized names stay unbracketed.
        ''' </summary>
        [Char] = 3
        
        DateTime = 4
        
        [Decimal] = 5
        
        Numeric = 6
        
        [Double] = 7
        
        Image = 8
        
        Int = 9
        
        NChar = 10
        
        NText = 11
        
        NVarChar = 12
        
        Real = 13
        
        UniqueIdentifier = 14
        
        SmallDateTime = 15
        
        SmallInt = 16
        
        Text = 17
        
        Timestamp = 18
        
        TinyInt = 19
        
        VarBinary = 20
        
        VarChar = 21
        
        [Date] = 22
        
        Time = 23
    End Enum
    
End Namespace
