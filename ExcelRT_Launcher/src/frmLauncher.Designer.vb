Partial Class frmLauncher
#Region " Windows Form Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLauncher))
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.pnlBar = New System.Windows.Forms.Panel()
        Me.pbTask = New System.Windows.Forms.ProgressBar()
        Me.pnlBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.lblStatus.Location = New System.Drawing.Point(344, 168)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(304, 16)
        Me.lblStatus.TabIndex = 3
        Me.lblStatus.Text = "lblStatus"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlBar
        '
        Me.pnlBar.BackColor = System.Drawing.Color.Transparent
        Me.pnlBar.Controls.Add(Me.pbTask)
        Me.pnlBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBar.Location = New System.Drawing.Point(0, 188)
        Me.pnlBar.Name = "pnlBar"
        Me.pnlBar.Size = New System.Drawing.Size(660, 32)
        Me.pnlBar.TabIndex = 2
        '
        'pbTask
        '
        Me.pbTask.Location = New System.Drawing.Point(12, 4)
        Me.pbTask.Name = "pbTask"
        Me.pbTask.Size = New System.Drawing.Size(636, 16)
        Me.pbTask.TabIndex = 0
        '
        'frmLauncher
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(660, 220)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.pnlBar)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmLauncher"
        Me.Text = "Form1"
        Me.pnlBar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents pnlBar As System.Windows.Forms.Panel
    Friend WithEvents pbTask As System.Windows.Forms.ProgressBar

#End Region
End Class
