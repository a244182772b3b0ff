Partial Class frmInitialize
    Inherits ExcelRT.frmTransparentMoveResize

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlBar As System.Windows.Forms.Panel
    Friend WithEvents pbTask As System.Windows.Forms.ProgressBar
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents lblStatus As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmInitialize))
        Me.pnlBar = New System.Windows.Forms.Panel
        Me.pbTask = New System.Windows.Forms.ProgressBar
        Me.lblStatus = New System.Windows.Forms.Label
        Me.pnlBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBar
        '
        Me.pnlBar.BackColor = System.Drawing.Color.Transparent
        Me.pnlBar.Controls.Add(Me.pbTask)
        Me.pnlBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBar.Location = New System.Drawing.Point(0, 188)
        Me.pnlBar.Name = "pnlBar"
        Me.pnlBar.Size = New System.Drawing.Size(660, 32)
        Me.pnlBar.TabIndex = 0
        '
        'pbTask
        '
        Me.pbTask.Location = New System.Drawing.Point(12, 4)
        Me.pbTask.Name = "pbTask"
        Me.pbTask.Size = New System.Drawing.Size(636, 16)
        Me.pbTask.TabIndex = 0
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Location = New System.Drawing.Point(344, 168)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(304, 16)
        Me.lblStatus.TabIndex = 1
        Me.lblStatus.Text = "lblStatus"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmInitialize
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(660, 220)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.pnlBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmInitialize"
        Me.Text = "frmInitiallize"
        Me.pnlBar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
