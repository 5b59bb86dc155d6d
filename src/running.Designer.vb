Partial Class running
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        RaiseEvent closedform()
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents clock As System.Windows.Forms.PictureBox
    Friend WithEvents clock2 As System.Windows.Forms.PictureBox
    Friend WithEvents Voltage As System.Windows.Forms.PictureBox
    Friend WithEvents Duty As System.Windows.Forms.PictureBox
    Friend WithEvents AirTempGauge As System.Windows.Forms.PictureBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(running))
        Me.clock = New System.Windows.Forms.PictureBox
        Me.clock2 = New System.Windows.Forms.PictureBox
        Me.Voltage = New System.Windows.Forms.PictureBox
        Me.Duty = New System.Windows.Forms.PictureBox
        Me.AirTempGauge = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'clock
        '
        Me.clock.BackColor = System.Drawing.SystemColors.Control
        Me.clock.Location = New System.Drawing.Point(8, 8)
        Me.clock.Name = "clock"
        Me.clock.Size = New System.Drawing.Size(300, 300)
        Me.clock.TabIndex = 0
        Me.clock.TabStop = False
        '
        'clock2
        '
        Me.clock2.Location = New System.Drawing.Point(320, 8)
        Me.clock2.Name = "clock2"
        Me.clock2.Size = New System.Drawing.Size(300, 300)
        Me.clock2.TabIndex = 1
        Me.clock2.TabStop = False
        '
        'Voltage
        '
        Me.Voltage.Location = New System.Drawing.Point(424, 324)
        Me.Voltage.Name = "Voltage"
        Me.Voltage.Size = New System.Drawing.Size(200, 200)
        Me.Voltage.TabIndex = 2
        Me.Voltage.TabStop = False
        '
        'Duty
        '
        Me.Duty.Location = New System.Drawing.Point(216, 324)
        Me.Duty.Name = "Duty"
        Me.Duty.Size = New System.Drawing.Size(200, 200)
        Me.Duty.TabIndex = 3
        Me.Duty.TabStop = False
        '
        'AirTempGauge
        '
        Me.AirTempGauge.Location = New System.Drawing.Point(8, 324)
        Me.AirTempGauge.Name = "AirTempGauge"
        Me.AirTempGauge.Size = New System.Drawing.Size(200, 200)
        Me.AirTempGauge.TabIndex = 4
        Me.AirTempGauge.TabStop = False
        '
        'running
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(632, 538)
        Me.Controls.Add(Me.AirTempGauge)
        Me.Controls.Add(Me.Duty)
        Me.Controls.Add(Me.Voltage)
        Me.Controls.Add(Me.clock2)
        Me.Controls.Add(Me.clock)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "running"
        Me.Text = "Realtime Display"
        Me.ResumeLayout(False)

    End Sub

End Class
