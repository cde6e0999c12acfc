' Stand-in for the server (the real one can't be had): serves the IIndex SOAP operations the PeltaTix
' client calls over HTTP on 127.0.0.1. Start: Server.exe <port> <folder>
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization
Imports PeltaTix.NCommunication.NService

''' <summary>
''' Listens on http://127.0.0.1:port/, answers GET with 200 and each SOAP POST with the reply of
''' the operation its action names, written with the PeltaTix message classes.
''' </summary>
Public Module Program

#Region "Consts"

    Private Const SOAP_NAMESPACE As String = "http://schemas.xmlsoap.org/soap/envelope/"

#End Region

#Region "Public methods"

    ''' <summary>
    ''' Runs until the process is ended.
    ''' </summary>
    Public Function Main(ByVal iArguments As String()) As Integer
        Dim lPort As Integer
        If iArguments.Length < 2 OrElse Not Integer.TryParse(iArguments(0), lPort) Then
            Console.Error.WriteLine("Usage: Server.exe <port> <folder>")
            Return 1
        End If
        Dim lFolder = Directory.CreateDirectory(iArguments(1)).FullName
        Dim lIndex As New Index(lFolder, lPort)

        Dim lListener As New HttpListener
        lListener.Prefixes.Add("http://127.0.0.1:" & lPort & "/")
        lListener.Start()
        Console.WriteLine("Listening on http://127.0.0.1:" & lPort & "/ with folder " & lFolder)

        Do
            Dim lContext = lListener.GetContext()
            Try
                If lContext.Request.HttpMethod = "POST" Then
                    mAnswer(lIndex, lContext)
                Else
                    mWrite(lContext.Response, 200, "text/plain", Encoding.UTF8.GetBytes("IIndex stand-in"))
                End If
            Catch ex As Exception
                Console.Error.WriteLine(ex.ToString())
                lContext.Response.Abort()
            End Try
        Loop
    End Function

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Reads the body element of the request envelope as m[Operation]Request, runs the operation
    ''' and writes m[Operation]Response; an unknown action or a failed operation is a SOAP fault.
    ''' </summary>
    Private Sub mAnswer(ByVal iIndex As Index, ByVal iContext As HttpListenerContext)
        Dim lAction = If(iContext.Request.Headers("SOAPAction"), "").Trim(""""c)
        Dim lOperation = lAction.Substring(lAction.LastIndexOf("/"c) + 1)
        Dim lTypes = GetType(Request).Assembly
        Dim lRequestType = lTypes.GetType(GetType(Request).Namespace & "." & lOperation & "Request")
        Dim lResponseType = lTypes.GetType(GetType(Request).Namespace & "." & lOperation & "Response")
        Console.WriteLine(Date.Now.ToString("HH:mm:ss") & " " & lOperation)

        Dim lDocument As New XmlDocument
        lDocument.Load(iContext.Request.InputStream)
        Dim lBody = lDocument.GetElementsByTagName("Body", SOAP_NAMESPACE)

        If lRequestType Is Nothing OrElse lResponseType Is Nothing OrElse GetType(Index).GetMethod(lOperation) Is Nothing OrElse lBody.Count = 0 Then
            mFault(iContext.Response, "Unknown action '" & lAction & "'")
            Return
        End If

        Dim lResponse As Object
        Try
            Dim lWrapper = New XmlSerializer(lRequestType).Deserialize(New XmlNodeReader(lBody(0).FirstChild))
            Dim lRequest = CType(lRequestType.GetField("iRequest").GetValue(lWrapper), Request)
            lResponse = Activator.CreateInstance(lResponseType, iIndex.mHandle(lOperation, If(lRequest, New Request)))
        Catch ex As Exception
            mFault(iContext.Response, If(ex.InnerException, ex).Message)
            Return
        End Try

        Dim lStream As New MemoryStream
        Using lWriter = XmlWriter.Create(lStream, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
            lWriter.WriteStartElement("s", "Envelope", SOAP_NAMESPACE)
            lWriter.WriteStartElement("s", "Body", SOAP_NAMESPACE)
            Call New XmlSerializer(lResponseType).Serialize(lWriter, lResponse)
            lWriter.WriteEndElement()
            lWriter.WriteEndElement()
        End Using
        mWrite(iContext.Response, 200, "text/xml; charset=utf-8", lStream.ToArray())
    End Sub

    Private Sub mFault(ByVal iResponse As HttpListenerResponse, ByVal iMessage As String)
        Console.WriteLine("  fault: " & iMessage)
        Dim lXml = "<s:Envelope xmlns:s=""" & SOAP_NAMESPACE & """><s:Body><s:Fault><faultcode>s:Client</faultcode><faultstring>" &
                   System.Security.SecurityElement.Escape(iMessage) & "</faultstring></s:Fault></s:Body></s:Envelope>"
        mWrite(iResponse, 500, "text/xml; charset=utf-8", Encoding.UTF8.GetBytes(lXml))
    End Sub

    Private Sub mWrite(ByVal iResponse As HttpListenerResponse, ByVal iStatus As Integer, ByVal iContentType As String, ByVal iContent As Byte())
        iResponse.StatusCode = iStatus
        iResponse.ContentType = iContentType
        iResponse.ContentLength64 = iContent.Length
        iResponse.OutputStream.Write(iContent, 0, iContent.Length)
        iResponse.Close()
    End Sub

#End Region

End Module
