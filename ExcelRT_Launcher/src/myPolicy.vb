Imports System.Net

Public Class MyPolicy
    Implements ICertificatePolicy
    Public Sub New()
    End Sub
    'Accept only those server certificates that passed validation without problems
    Public Function CheckValidationResult(ByVal srvPoint As ServicePoint, ByVal cert As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal request As WebRequest, ByVal certificateProblem As Integer) As Boolean Implements ICertificatePolicy.CheckValidationResult
        ' Zero means validation reported no problem, and any nonzero problem code rejects the
        ' server.
        Return certificateProblem = 0
    End Function
End Class
