Imports System.Security.Cryptography.X509Certificates
Imports System.Net

Namespace NCommunication
''' <summary>
''' Certificate policy for the process's web requests: accepts a server certificate only when the
''' platform's check reported no problem.
''' </summary>
Public Class Policy
    Implements ICertificatePolicy

#Region "public methods"

    Public Function CheckValidationResult(ByVal srvPoint As System.Net.ServicePoint,
                                          ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate,
                                          ByVal request As System.Net.WebRequest,
                                          ByVal certificateProblem As Integer) As Boolean Implements System.Net.ICertificatePolicy.CheckValidationResult

        ' A certificateProblem of zero means no fault was found with the certificate; any other
        ' code rejects the connection.
        Return certificateProblem = 0

    End Function

#End Region

#Region "internal methods"

    Protected Friend Shared Sub mInit()
        ' Replaces the process-wide policy on ServicePointManager, so it applies to all later web
        ' requests, including the probes in Connection.
        ServicePointManager.CertificatePolicy = New Policy
    End Sub

#End Region

End Class

End Namespace
