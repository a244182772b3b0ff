<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDisclaimer
    Inherits frmTransparentMoveResize

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnAccept As System.Windows.Forms.Button
    Friend WithEvents btnDecline As System.Windows.Forms.Button
    Friend WithEvents txtAgreement As ExcelRT.ctlHighLightTextBox
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtAgreement = New ExcelRT.ctlHighLightTextBox
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.btnAccept = New System.Windows.Forms.Button
        Me.btnDecline = New System.Windows.Forms.Button
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtAgreement
        '
        Me.txtAgreement.BackColor = System.Drawing.Color.White
        Me.txtAgreement.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtAgreement.Location = New System.Drawing.Point(0, 0)
        Me.txtAgreement.Multiline = True
        Me.txtAgreement.Name = "txtAgreement"
        Me.txtAgreement.ReadOnly = True
        Me.txtAgreement.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAgreement.Size = New System.Drawing.Size(392, 510)
        Me.txtAgreement.TabIndex = 2
        Me.txtAgreement.Text = "txtAgreement"
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnAccept)
        Me.pnlBottom.Controls.Add(Me.btnDecline)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 510)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(392, 56)
        Me.pnlBottom.TabIndex = 0
        '
        'btnAccept
        '
        Me.btnAccept.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnAccept.Location = New System.Drawing.Point(64, 8)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(120, 40)
        Me.btnAccept.TabIndex = 0
        Me.btnAccept.Text = "btnAccept"
        '
        'btnDecline
        '
        Me.btnDecline.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnDecline.Location = New System.Drawing.Point(208, 8)
        Me.btnDecline.Name = "btnDecline"
        Me.btnDecline.Size = New System.Drawing.Size(120, 40)
        Me.btnDecline.TabIndex = 1
        Me.btnDecline.Text = "btnDecline"
        '
        'frmDisclaimer
        '
        Me.AcceptButton = Me.btnAccept
        Me.CancelButton = Me.btnDecline
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 13)
        Me.ClientSize = New System.Drawing.Size(392, 566)
        Me.Controls.Add(Me.txtAgreement)
        Me.Controls.Add(Me.pnlBottom)
        Me.Name = "frmDisclaimer"
        Me.Text = "frmDisclaimer"
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
