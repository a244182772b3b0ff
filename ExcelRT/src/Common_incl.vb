' Provides a certificate check that passes only problem code zero, and a helper that builds a JSON
' field-id object from a list.
Option Explicit On 

Imports C1.Win.C1FlexGrid


Public Class MyPolicy : Implements System.Net.ICertificatePolicy
  Public Function CheckValidationResult(ByVal srvPoint As System.Net.ServicePoint, ByVal cert As System.Security.Cryptography.X509Certificates.X509Certificate, ByVal request As System.Net.WebRequest, ByVal certificateProblem As Integer) As Boolean Implements System.Net.ICertificatePolicy.CheckValidationResult
    Return certificateProblem = 0
  End Function
End Class

Public Class FieldIdTools

  Public Shared Function CreateFidJSON(ByVal strList As ArrayList) As String
    Dim sb As String, s As String, t As Integer

    ' Null or empty input yields {"fids":null} rather than an empty array.
    If strList Is Nothing OrElse strList.Count = 0 Then Return "{""fids"":null}"
    sb = "{""fids"":["
    t = 0
    For Each s In strList
      sb = sb & """" & s & """"
      ' Counter t skips the comma after the last item, so ["a","b"] gives {"fids":["a","b"]}.
      If t < strList.Count - 1 Then sb &= ","
      t += 1
    Next
    sb &= "]}"
    Return sb

  End Function

End Class
