''' <summary>
''' Holds a contract with its previous close and delta as strings; the one-argument constructor sets
''' both to empty, while the parameterless one leaves all three unset.
''' </summary>
Public Class clsSimpleFuturesList
    Public contract As String
    Public prevClose As String
    Public delta As String

    Sub New()

    End Sub

    Sub New(ByVal contract As String)
        Me.contract = contract
        prevClose = ""
        delta = ""
    End Sub

    Sub New(ByVal contract As String, ByVal prevClose As String, ByVal delta As String)
        Me.contract = contract
        Me.prevClose = prevClose
        Me.delta = delta
    End Sub
End Class
