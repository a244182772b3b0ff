''' <summary>
''' Shown right after login with the broker's agreement. Accepting leads on to the broker's
''' message (fMessage); declining, or closing this window, ends the application.
''' </summary>
Public Class frmDisclaimer
    Inherits frmTransparentMoveResize
    Implements iSetText

    Public Sub setText() Implements iSetText.setText
        Dim rsm As ResourceManager

        rsm = New ResourceManager(GetType(frmDisclaimer))
        btnAccept.Text = rsm.GetString("btnAccept")
        btnDecline.Text = rsm.GetString("btnDecline")
    End Sub

    Private Sub frmDisclaimer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fields() As String
        Dim agreement As String = Nothing
        Dim index As Integer
        Dim Left As Integer
        Dim Top As Integer

        Left = Me.Left
        Top = Me.Top
        CenterScreen(Left, Top, Me.Width, Me.Height)
        Me.Top = Top
        Me.Left = Left

        Try
            agreement = DDESws.GetAgreement
            ' Like the broker's message, the agreement holds one text per language in the order
            ' English, traditional Chinese, simplified Chinese; a single text serves every language.
            fields = Split(agreement, DELIMITER)
            Select Case langCode
                Case "en"
                    index = 0
                Case "zh-CHS"
                    index = 2
                Case Else
                    index = 1
            End Select
            If UBound(fields) < index Then index = 0
            ' A multiline TextBox breaks lines only on CR LF.
            txtAgreement.Text = fields(index).Replace(vbLf, vbCrLf)
        Catch ex As Exception
            writeError("frmDisclaimer_Load - " & ex.Message & vbCrLf & agreement, False)
        End Try
    End Sub

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        Me.Hide()
        fMessage.Show()
    End Sub

    Private Sub btnDecline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDecline.Click
        Me.Close()
    End Sub

    Private Sub frmDisclaimer_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Closing this window, by any route, ends the application, as frmMessage does.
        Application.Exit()
    End Sub
End Class
