' Stand-in for the server's IIndex service (the real server can't be had): the operations the
' PeltaTix client calls, kept in this process and in the folder given on the command line.
Imports System.Globalization
Imports System.IO
Imports System.Xml.Serialization
Imports PeltaTix.NCommunication.NService

''' <summary>
''' The IIndex operations. Each method is named after its operation and takes and returns the
''' PeltaTix message classes; Program dispatches to them by the SOAP action.
''' </summary>
Public Class Index

#Region "Fields"

    Private _folder As String
    Private _port As Integer
    Private _sessions As New Dictionary(Of String, String)
    Private _clients As New Dictionary(Of String, AgentGetClients_Response_Client)
    Private _requests As New List(Of AgentGetRequests_Response_Request)
    Private _printDevices As New Dictionary(Of String, AgentGetPrintDevices_Response_PrintDevice)
    Private _printTemplates As New Dictionary(Of String, AgentGetPrintTemplates_Response_PrintTemplate)
    Private _weighDevices As New Dictionary(Of String, AgentGetWeighDevices_Response_WeighDevice)
    Private _settings As New AgentGetSettings_Response

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Files go to iFolder\ToServer, files for the device are taken from iFolder\ToClient.
    ''' </summary>
    Public Sub New(ByVal iFolder As String, ByVal iPort As Integer)
        _folder = iFolder
        _port = iPort
        _settings.pDirectoryToServer = Path.Combine(iFolder, "ToServer")
        _settings.pDirectoryToClient = Path.Combine(iFolder, "ToClient")
        _settings.pHostingPort = iPort.ToString()
        _settings.pHostingSSL = "false"
        _settings.pLogEnabledSpecified = True
    End Sub

#End Region

#Region "Dispatch helpers"

    ''' <summary>
    ''' Runs one operation: every request but mIsAvailable and mSessionOpen needs an open session,
    ''' else the answer is FAILED. Served requests are listed with a serial number.
    ''' </summary>
    Public Function mHandle(ByVal iOperation As String, ByVal iRequest As Request) As Response
        Dim lMethod = GetType(Index).GetMethod(iOperation)
        Dim lResponse As Response
        Dim lClientGUID As String = Nothing

        If iOperation <> "mIsAvailable" AndAlso iOperation <> "mSessionOpen" AndAlso
           (iRequest.pSessionGUID Is Nothing OrElse Not _sessions.TryGetValue(iRequest.pSessionGUID, lClientGUID)) Then
            lResponse = CType(Activator.CreateInstance(lMethod.ReturnType), Response)
            Return mState(lResponse, EResponseState.FAILED, "Unknown session")
        End If

        lResponse = CType(lMethod.Invoke(Me, New Object() {iRequest}), Response)
        If Not lResponse.pStateSpecified Then mState(lResponse, EResponseState.OK, lResponse.pMessage)

        ' the action named like the operation: mFileToServer is FILE_TOSERVER
        Dim lAction = [Enum].GetNames(GetType(ERequestAction)).FirstOrDefault(Function(n) n.Replace("_", "") = iOperation.Substring(1).ToUpperInvariant())
        If lAction IsNot Nothing Then
            _requests.Add(New AgentGetRequests_Response_Request With {
                .pSerialno = _requests.Count + 1, .pSerialnoSpecified = True,
                .pAction = CType([Enum].Parse(GetType(ERequestAction), lAction), ERequestAction), .pActionSpecified = True,
                .pDateTime = Date.Now, .pDateTimeSpecified = True,
                .pGUID = Guid.NewGuid().ToString(), .pComment = lResponse.pMessage})
            If lClientGUID IsNot Nothing AndAlso _clients.ContainsKey(lClientGUID) Then _clients(lClientGUID).pLastRequest = Date.Now
        End If
        Return lResponse
    End Function

    Private Shared Function mState(ByVal iResponse As Response, ByVal iState As EResponseState, ByVal iMessage As String) As Response
        iResponse.pState = iState
        iResponse.pStateSpecified = True
        iResponse.pMessage = iMessage
        Return iResponse
    End Function

    Private Shared Function mFailed(Of T As Response)(ByVal iResponse As T, ByVal iMessage As String) As T
        mState(iResponse, EResponseState.FAILED, iMessage)
        Return iResponse
    End Function

    ''' <summary>
    ''' The folder of a direction; Nothing for a direction not given.
    ''' </summary>
    Private Function mGetFolder(ByVal iSpecified As Boolean, ByVal iDirection As EFileDirection) As String
        If Not iSpecified Then Return Nothing
        Select Case iDirection
            Case EFileDirection.TOSERVER : Return _settings.pDirectoryToServer
            Case EFileDirection.TOCLIENT : Return _settings.pDirectoryToClient
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' A file of a direction's folder; Nothing without a direction or for a name that is not a
    ''' bare file name.
    ''' </summary>
    Private Function mGetPath(ByVal iSpecified As Boolean, ByVal iDirection As EFileDirection, ByVal iFileName As String) As String
        Dim lFolder = mGetFolder(iSpecified, iDirection)
        If lFolder Is Nothing OrElse String.IsNullOrEmpty(iFileName) OrElse Path.GetFileName(iFileName) <> iFileName Then Return Nothing
        Return Path.Combine(lFolder, iFileName)
    End Function

    Private Shared Function mNewGuid(ByVal iGuid As String) As String
        Return If(String.IsNullOrEmpty(iGuid), Guid.NewGuid().ToString(), iGuid)
    End Function

#End Region

#Region "Sessions"

    ''' <summary>Answers OK: the service is there.</summary>
    Public Function mIsAvailable(ByVal iRequest As Request) As Response
        Return New Response
    End Function

    ''' <summary>Opens a session; a client without a GUID gets a new one.</summary>
    Public Function mSessionOpen(ByVal iRequest As SessionOpen_Request) As SessionOpen_Response
        Dim lResponse As New SessionOpen_Response With {.pClientGUID = mNewGuid(iRequest.pClientGUID), .pSessionGUID = Guid.NewGuid().ToString()}
        _sessions(lResponse.pSessionGUID) = lResponse.pClientGUID
        _clients(lResponse.pClientGUID) = New AgentGetClients_Response_Client With {
            .pGuid = lResponse.pClientGUID, .pDealer = iRequest.pClientDealer, .pLicense = iRequest.pClientLicense,
            .pProduct = iRequest.pClientProduct, .pVersion = iRequest.pClientVersion, .pLastRequest = Date.Now, .pLastRequestSpecified = True}
        Return lResponse
    End Function

    Public Function mSessionClose(ByVal iRequest As SessionClose_Request) As SessionClose_Response
        _sessions.Remove(iRequest.pSessionGUID)
        Return New SessionClose_Response
    End Function

#End Region

#Region "Files"

    ''' <summary>Keeps an uploaded file in the files-to-server folder.</summary>
    Public Function mFileToServer(ByVal iRequest As FileToServer_Request) As FileToServer_Response
        Dim lPath = mGetPath(True, EFileDirection.TOSERVER, iRequest.pFileName)
        If lPath Is Nothing OrElse iRequest.pFileContent Is Nothing Then Return mFailed(New FileToServer_Response, "Invalid file")
        Directory.CreateDirectory(Path.GetDirectoryName(lPath))
        File.WriteAllBytes(lPath, iRequest.pFileContent)
        Return New FileToServer_Response
    End Function

    Public Function mFileInfo(ByVal iRequest As FileInfo_Request) As FileInfo_Response
        Dim lPath = mGetPath(iRequest.pFileDirectionSpecified, iRequest.pFileDirection, iRequest.pFileName)
        If lPath Is Nothing Then Return mFailed(New FileInfo_Response, "Invalid file")
        Dim lInfo As New IO.FileInfo(lPath)
        Return New FileInfo_Response With {.pFileName = iRequest.pFileName,
            .pFileExists = lInfo.Exists, .pFileExistsSpecified = True,
            .pFileLength = If(lInfo.Exists, CInt(lInfo.Length), 0), .pFileLengthSpecified = True}
    End Function

    Public Function mFileList(ByVal iRequest As FileList_Request) As FileList_Response
        Dim lFolder = mGetFolder(iRequest.pFileDirectionSpecified, iRequest.pFileDirection)
        If lFolder Is Nothing Then Return mFailed(New FileList_Response, "No direction")
        Dim lNames = If(Directory.Exists(lFolder), Directory.GetFiles(lFolder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray(), New String() {})
        Return New FileList_Response With {.pFileNames = lNames}
    End Function

    ''' <summary>Serves a file of the files-to-client folder.</summary>
    Public Function mFileToClient(ByVal iRequest As FileToClient_Request) As FileToClient_Response
        Dim lPath = mGetPath(True, EFileDirection.TOCLIENT, iRequest.pFileName)
        If lPath Is Nothing OrElse Not File.Exists(lPath) Then Return mFailed(New FileToClient_Response, "File not found")
        Return New FileToClient_Response With {.pFileName = iRequest.pFileName, .pFileContent = File.ReadAllBytes(lPath)}
    End Function

#End Region

#Region "Agent"

    Public Function mAgentGetSettings(ByVal iRequest As AgentGetSettings_Request) As AgentGetSettings_Response
        Return New AgentGetSettings_Response With {
            .pDirectoryToServer = _settings.pDirectoryToServer, .pDirectoryToClient = _settings.pDirectoryToClient,
            .pHostingPort = _settings.pHostingPort, .pHostingSSL = _settings.pHostingSSL,
            .pLogEnabled = _settings.pLogEnabled, .pLogEnabledSpecified = True}
    End Function

    ''' <summary>Keeps the settings; the file folders follow them, the port takes effect at the next start.</summary>
    Public Function mAgentSaveSettings(ByVal iRequest As AgentSaveSettings_Request) As AgentSaveSettings_Response
        If iRequest.pDirectoryToServer IsNot Nothing Then _settings.pDirectoryToServer = iRequest.pDirectoryToServer
        If iRequest.pDirectoryToClient IsNot Nothing Then _settings.pDirectoryToClient = iRequest.pDirectoryToClient
        If iRequest.pHostingPort IsNot Nothing Then _settings.pHostingPort = iRequest.pHostingPort
        If iRequest.pHostingSslSpecified Then _settings.pHostingSSL = If(iRequest.pHostingSsl, "true", "false")
        If iRequest.pLogEnabledSpecified Then _settings.pLogEnabled = iRequest.pLogEnabled
        Return New AgentSaveSettings_Response
    End Function

    Public Function mAgentGetAbout(ByVal iRequest As AgentGetAbout_Request) As AgentGetAbout_Response
        Dim lName = GetType(Index).Assembly.GetName()
        Return New AgentGetAbout_Response With {.pMessage = lName.Name, .pVersion = lName.Version.ToString()}
    End Function

    Public Function mAgentGetClients(ByVal iRequest As AgentGetClients_Request) As AgentGetClients_Response
        Return New AgentGetClients_Response With {.pClients = _clients.Values.ToArray()}
    End Function

    ''' <summary>The served requests from pFromSerialno on (all without it).</summary>
    Public Function mAgentGetRequests(ByVal iRequest As AgentGetRequests_Request) As AgentGetRequests_Response
        Dim lFrom = If(iRequest.pFromSerialnoSpecified AndAlso iRequest.pFromSerialno.HasValue, iRequest.pFromSerialno.Value, 0)
        Return New AgentGetRequests_Response With {.pRequests = _requests.Where(Function(r) r.pSerialno >= lFrom).ToArray()}
    End Function

#End Region

#Region "Print"

    Public Function mAgentGetPrintDevices(ByVal iRequest As AgentGetPrintDevices_Request) As AgentGetPrintDevices_Response
        Return New AgentGetPrintDevices_Response With {.pPrintDevices = _printDevices.Values.ToArray()}
    End Function

    ''' <summary>Adds a device (new GUID when none is given) or replaces the one with the GUID.</summary>
    Public Function mAgentSavePrintDevice(ByVal iRequest As AgentSavePrintDevice_Request) As AgentSavePrintDevice_Response
        Dim lGuid = mNewGuid(iRequest.pGuid)
        _printDevices(lGuid) = New AgentGetPrintDevices_Response_PrintDevice With {
            .pGuid = lGuid, .pDescription = iRequest.pDescription, .pAddress = iRequest.pAddress,
            .pPort = iRequest.pPort, .pPortSpecified = True, .pBrightCode = iRequest.pBrightCode, .pBrightCodeSpecified = True}
        Return New AgentSavePrintDevice_Response
    End Function

    Public Function mAgentDeletePrintDevice(ByVal iRequest As AgentDeletePrintDevice_Request) As AgentDeletePrintDevice_Response
        If iRequest.pPrintDeviceGuid Is Nothing OrElse Not _printDevices.Remove(iRequest.pPrintDeviceGuid) Then Return mFailed(New AgentDeletePrintDevice_Response, "Unknown print device")
        Return New AgentDeletePrintDevice_Response
    End Function

    Public Function mAgentGetPrintTemplates(ByVal iRequest As AgentGetPrintTemplates_Request) As AgentGetPrintTemplates_Response
        Return New AgentGetPrintTemplates_Response With {.pPrintTemplates = _printTemplates.Values.ToArray()}
    End Function

    Public Function mAgentSavePrintTemplate(ByVal iRequest As AgentSavePrintTemplate_Request) As AgentSavePrintTemplate_Response
        Dim lGuid = mNewGuid(iRequest.pGuid)
        _printTemplates(lGuid) = New AgentGetPrintTemplates_Response_PrintTemplate With {
            .pGuid = lGuid, .pDescription = iRequest.pDescription, .pTemplate = iRequest.pTemplate}
        Return New AgentSavePrintTemplate_Response
    End Function

    Public Function mAgentDeletePrintTemplate(ByVal iRequest As AgentDeletePrintTemplate_Request) As AgentDeletePrintTemplate_Response
        If iRequest.pPrintTemplateGuid Is Nothing OrElse Not _printTemplates.Remove(iRequest.pPrintTemplateGuid) Then Return mFailed(New AgentDeletePrintTemplate_Response, "Unknown print template")
        Return New AgentDeletePrintTemplate_Response
    End Function

    ''' <summary>Keeps a job for a known device and template as iFolder\PrintJobs\GUID.xml.</summary>
    Public Function mPrintJob(ByVal iRequest As PrintJob_Request) As PrintJob_Response
        If iRequest.pPrintDeviceGuid Is Nothing OrElse Not _printDevices.ContainsKey(iRequest.pPrintDeviceGuid) Then Return mFailed(New PrintJob_Response, "Unknown print device")
        If iRequest.pPrintTemplateGuid Is Nothing OrElse Not _printTemplates.ContainsKey(iRequest.pPrintTemplateGuid) Then Return mFailed(New PrintJob_Response, "Unknown print template")
        Dim lGuid = Guid.NewGuid().ToString()
        Dim lFolder = Directory.CreateDirectory(Path.Combine(_folder, "PrintJobs")).FullName
        iRequest.pCredentialsPassword = Nothing
        Using lStream = File.Create(Path.Combine(lFolder, lGuid & ".xml"))
            Call New XmlSerializer(GetType(PrintJob_Request)).Serialize(lStream, iRequest)
        End Using
        Return New PrintJob_Response
    End Function

#End Region

#Region "Weigh"

    Public Function mAgentGetWeighDevices(ByVal iRequest As AgentGetWeighDevices_Request) As AgentGetWeighDevices_Response
        Return New AgentGetWeighDevices_Response With {.pWeighDevices = _weighDevices.Values.ToArray()}
    End Function

    Public Function mAgentSaveWeighDevice(ByVal iRequest As AgentSaveWeighDevice_Request) As AgentSaveWeighDevice_Response
        Dim lGuid = mNewGuid(iRequest.pGuid)
        _weighDevices(lGuid) = New AgentGetWeighDevices_Response_WeighDevice With {
            .pGuid = lGuid, .pDescription = iRequest.pDescription, .pAddress = iRequest.pAddress,
            .pPort = iRequest.pPort, .pPortSpecified = True, .pBrightCode = iRequest.pBrightCode, .pBrightCodeSpecified = True}
        Return New AgentSaveWeighDevice_Response
    End Function

    Public Function mAgentDeleteWeighDevice(ByVal iRequest As AgentDeleteWeighDevice_Request) As AgentDeleteWeighDevice_Response
        If iRequest.pWeighDeviceGuid Is Nothing OrElse Not _weighDevices.Remove(iRequest.pWeighDeviceGuid) Then Return mFailed(New AgentDeleteWeighDevice_Response, "Unknown weigh device")
        Return New AgentDeleteWeighDevice_Response
    End Function

    ''' <summary>
    ''' Reads the scale of a known device: the file iFolder\GUID.txt holds "gross" or "gross;tare"
    ''' (invariant culture); its time is the time of the measurement. No file: the scale gives no
    ''' answer (FAILED).
    ''' </summary>
    Public Function mWeighMeasurement(ByVal iRequest As WeighMeasurement_Request) As WeighMeasurement_Response
        If iRequest.pWeighDeviceGuid Is Nothing OrElse Not _weighDevices.ContainsKey(iRequest.pWeighDeviceGuid) Then Return mFailed(New WeighMeasurement_Response, "Unknown weigh device")
        Dim lPath = Path.Combine(_folder, Path.GetFileName(iRequest.pWeighDeviceGuid) & ".txt")
        If Not File.Exists(lPath) Then Return mFailed(New WeighMeasurement_Response, "Weigh device does not answer")
        Dim lValues = File.ReadAllText(lPath).Split(";"c).Select(Function(v) Decimal.Parse(v.Trim(), CultureInfo.InvariantCulture)).ToArray()
        Dim lTare = If(lValues.Length > 1, lValues(1), 0D)
        Return New WeighMeasurement_Response With {
            .pWeightGross = lValues(0), .pWeightGrossSpecified = True, .pWeightTare = lTare, .pWeightTareSpecified = True,
            .pWeightNet = lValues(0) - lTare, .pWeightNetSpecified = True,
            .pStable = True, .pStableSpecified = True, .pDateTime = File.GetLastWriteTime(lPath), .pDateTimeSpecified = True}
    End Function

#End Region

End Class
