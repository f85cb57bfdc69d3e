<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuickStart
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QuickStart))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btnStartFlowMeter = New System.Windows.Forms.Button()
        Me.btnRecover = New System.Windows.Forms.Button()
        Me.btnRunDash = New System.Windows.Forms.Button()
        Me.btnRunUpdater = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.White
        Me.lblStatus.Location = New System.Drawing.Point(223, 9)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(296, 36)
        Me.lblStatus.TabIndex = 0
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnStartFlowMeter
        '
        Me.btnStartFlowMeter.BackColor = System.Drawing.Color.SteelBlue
        Me.btnStartFlowMeter.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnStartFlowMeter.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.btnStartFlowMeter.ForeColor = System.Drawing.Color.White
        Me.btnStartFlowMeter.Location = New System.Drawing.Point(51, 128)
        Me.btnStartFlowMeter.Name = "btnStartFlowMeter"
        Me.btnStartFlowMeter.Size = New System.Drawing.Size(417, 66)
        Me.btnStartFlowMeter.TabIndex = 4
        Me.btnStartFlowMeter.Text = "Start Flowmeter"
        Me.btnStartFlowMeter.UseVisualStyleBackColor = False
        '
        'btnRecover
        '
        Me.btnRecover.BackColor = System.Drawing.Color.Red
        Me.btnRecover.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRecover.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.btnRecover.ForeColor = System.Drawing.Color.White
        Me.btnRecover.Location = New System.Drawing.Point(512, 352)
        Me.btnRecover.Name = "btnRecover"
        Me.btnRecover.Size = New System.Drawing.Size(253, 66)
        Me.btnRecover.TabIndex = 5
        Me.btnRecover.Text = "Run System Update / Recovery"
        Me.btnRecover.UseVisualStyleBackColor = False
        Me.btnRecover.Visible = False
        '
        'btnRunDash
        '
        Me.btnRunDash.BackColor = System.Drawing.Color.SteelBlue
        Me.btnRunDash.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRunDash.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.btnRunDash.ForeColor = System.Drawing.Color.White
        Me.btnRunDash.Location = New System.Drawing.Point(51, 352)
        Me.btnRunDash.Name = "btnRunDash"
        Me.btnRunDash.Size = New System.Drawing.Size(417, 66)
        Me.btnRunDash.TabIndex = 6
        Me.btnRunDash.Text = "Flowmeter Administration Tools"
        Me.btnRunDash.UseVisualStyleBackColor = False
        '
        'btnRunUpdater
        '
        Me.btnRunUpdater.BackColor = System.Drawing.Color.DimGray
        Me.btnRunUpdater.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRunUpdater.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold)
        Me.btnRunUpdater.ForeColor = System.Drawing.Color.Silver
        Me.btnRunUpdater.Location = New System.Drawing.Point(51, 240)
        Me.btnRunUpdater.Name = "btnRunUpdater"
        Me.btnRunUpdater.Size = New System.Drawing.Size(417, 66)
        Me.btnRunUpdater.TabIndex = 7
        Me.btnRunUpdater.Text = "Insert USB Update Drive"
        Me.btnRunUpdater.UseVisualStyleBackColor = False
        '
        'QuickStart
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(800, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnRunUpdater)
        Me.Controls.Add(Me.btnRunDash)
        Me.Controls.Add(Me.btnRecover)
        Me.Controls.Add(Me.btnStartFlowMeter)
        Me.Controls.Add(Me.lblStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "QuickStart"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "QuickStart"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnStartFlowMeter As System.Windows.Forms.Button
    Friend WithEvents btnRecover As System.Windows.Forms.Button
    Friend WithEvents btnRunDash As System.Windows.Forms.Button
    Friend WithEvents btnRunUpdater As System.Windows.Forms.Button

End Class
