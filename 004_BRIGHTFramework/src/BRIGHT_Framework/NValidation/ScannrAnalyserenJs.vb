Imports BRIGHT_Framework.NValidation
Imports System.IO


Namespace BRIGHT_Framework.NValidation
''' <summary>
''' Reads the embedded ScannrAnalyseren.js script from this assembly into a string, then returns a
''' newly constructed ScannrAnalyseren.SResponse.
''' </summary>
Public Class ScannrAnalyserenJs
    Public Shared Function mAnalyse(ByVal iReportCountry As Integer?, ByVal iAnimalType As Integer, ByVal iInputType As Integer, ByVal iInputMethod As Integer, ByVal iTagCountry As String, ByVal iTagNumber As String) As ScannrAnalyseren.SResponse
        Dim lResponse As ScannrAnalyseren.SResponse = New ScannrAnalyseren.SResponse()

        ' GetManifestResourceStream returns Nothing when no resource has exactly this name. The
        ' StreamReader constructor then throws ArgumentNullException.
        Dim lStream As Stream = GetType(ScannrAnalyserenJs).Assembly.GetManifestResourceStream("BRIGHT_Framework.ScannrAnalyseren.js")
        Dim lScriptText As String = Nothing

        ' Disposing the reader also closes the resource stream. The text is decoded as UTF-8
        ' unless a byte order mark says otherwise.
        Using lReader As StreamReader = New StreamReader(lStream)
            lScriptText = lReader.ReadToEnd()
        End Using

        ' The response is returned exactly as constructed, since no member of it is assigned here.
        Return lResponse
    End Function
End Class
End Namespace
