''' <summary>
''' The read-only multiline box frmMessage shows the broker's message in; it is used only through
''' the members of TextBox.
''' </summary>
Public Class ctlHighLightTextBox
    Inherits System.Windows.Forms.TextBox
End Class
