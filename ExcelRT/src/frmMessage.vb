' Shows a message from DDESws.GetMessage in one of three languages, centred on screen when the
' form loads. The message holds delimiter-separated texts, and langCode picks which field is
' shown. Confirming hides this form and shows fInitialize, while disposing it ends the
' application.
Imports System
Imports System.Data
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Resources

Public Class frmMessage
    Inherits frmTransparentMoveResize
    Implements iSetText

    Public Sub setText() Implements iSetText.setText
        Dim rsm As ResourceManager

        rsm = New ResourceManager(GetType(frmMessage))
        btnConfirm.Text = rsm.GetString("btnConfirm")
    End Sub

    Private Sub frmMessage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fields() As String = {"", "", ""}
        Dim message As String = Nothing
        Dim Left As Integer
        Dim Top As Integer

        Left = Me.Left
        Top = Me.Top
        CenterScreen(Left, Top, Me.Width, Me.Height)
        Me.Top = Top
        Me.Left = Left

        Try
            message = DDESws.GetMessage
            ' If the message splits into fewer fields than the chosen index needs, the indexing
            ' throws, and the catch logs the raw message and leaves the label unchanged.
            fields = Split(message, DELIMITER)
            Select Case langCode
                Case "en"
                    lblMessage.Text = fields(0).Replace(vbLf, vbCrLf)
                Case "zh-CHT"
                    lblMessage.Text = fields(1).Replace(vbLf, vbCrLf)
                Case "zh-CHS"
                    lblMessage.Text = fields(2).Replace(vbLf, vbCrLf)
                ' Any other language code falls back to the second field, as zh-CHT does.
                Case Else
                    lblMessage.Text = fields(1).Replace(vbLf, vbCrLf)
            End Select
        Catch ex As Exception
            writeError("frmMessage_Load - " & ex.Message & vbCrLf & message, False)
        End Try
    End Sub

    Private Sub btnConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfirm.Click
        Me.Hide()
        fInitialize.Show()
    End Sub

    Private Sub frmMessage_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        Application.Exit()
    End Sub
End Class
