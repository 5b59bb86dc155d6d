Partial Class loggingoptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        RaiseEvent closedform()
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox12 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox13 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox14 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox15 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox16 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox17 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox18 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox19 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox20 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox21 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox22 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox23 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox24 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(loggingoptions))
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.CheckBox5 = New System.Windows.Forms.CheckBox
        Me.CheckBox6 = New System.Windows.Forms.CheckBox
        Me.CheckBox7 = New System.Windows.Forms.CheckBox
        Me.CheckBox8 = New System.Windows.Forms.CheckBox
        Me.CheckBox9 = New System.Windows.Forms.CheckBox
        Me.CheckBox10 = New System.Windows.Forms.CheckBox
        Me.CheckBox11 = New System.Windows.Forms.CheckBox
        Me.CheckBox12 = New System.Windows.Forms.CheckBox
        Me.CheckBox13 = New System.Windows.Forms.CheckBox
        Me.CheckBox14 = New System.Windows.Forms.CheckBox
        Me.CheckBox15 = New System.Windows.Forms.CheckBox
        Me.CheckBox16 = New System.Windows.Forms.CheckBox
        Me.CheckBox17 = New System.Windows.Forms.CheckBox
        Me.CheckBox18 = New System.Windows.Forms.CheckBox
        Me.CheckBox19 = New System.Windows.Forms.CheckBox
        Me.CheckBox20 = New System.Windows.Forms.CheckBox
        Me.CheckBox21 = New System.Windows.Forms.CheckBox
        Me.CheckBox22 = New System.Windows.Forms.CheckBox
        Me.CheckBox23 = New System.Windows.Forms.CheckBox
        Me.CheckBox24 = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(24, 16)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "RPM"
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(24, 35)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "MAP"
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(24, 55)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.TabIndex = 2
        Me.CheckBox3.Text = "TPS"
        '
        'CheckBox4
        '
        Me.CheckBox4.Location = New System.Drawing.Point(24, 75)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.TabIndex = 3
        Me.CheckBox4.Text = "Voltage"
        '
        'CheckBox5
        '
        Me.CheckBox5.Location = New System.Drawing.Point(24, 95)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.TabIndex = 4
        Me.CheckBox5.Text = "Load site"
        '
        'CheckBox6
        '
        Me.CheckBox6.Location = New System.Drawing.Point(24, 115)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.TabIndex = 5
        Me.CheckBox6.Text = "Speed site"
        '
        'CheckBox7
        '
        Me.CheckBox7.Location = New System.Drawing.Point(192, 16)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(112, 24)
        Me.CheckBox7.TabIndex = 11
        Me.CheckBox7.Text = "Ignition advance"
        '
        'CheckBox8
        '
        Me.CheckBox8.Location = New System.Drawing.Point(192, 35)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.TabIndex = 10
        Me.CheckBox8.Text = "Pulse width 1"
        '
        'CheckBox9
        '
        Me.CheckBox9.Location = New System.Drawing.Point(192, 55)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.TabIndex = 9
        Me.CheckBox9.Text = "Pulse width 2"
        '
        'CheckBox10
        '
        Me.CheckBox10.Location = New System.Drawing.Point(192, 75)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.TabIndex = 8
        Me.CheckBox10.Text = "Duty 1"
        '
        'CheckBox11
        '
        Me.CheckBox11.Location = New System.Drawing.Point(192, 95)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.TabIndex = 7
        Me.CheckBox11.Text = "Duty 2"
        '
        'CheckBox12
        '
        Me.CheckBox12.Location = New System.Drawing.Point(192, 115)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.TabIndex = 6
        Me.CheckBox12.Text = "Injection angle"
        '
        'CheckBox13
        '
        Me.CheckBox13.Location = New System.Drawing.Point(24, 150)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(128, 24)
        Me.CheckBox13.TabIndex = 17
        Me.CheckBox13.Text = "Coolant temperature"
        '
        'CheckBox14
        '
        Me.CheckBox14.Location = New System.Drawing.Point(24, 170)
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.TabIndex = 16
        Me.CheckBox14.Text = "Air temperature"
        '
        'CheckBox15
        '
        Me.CheckBox15.Location = New System.Drawing.Point(24, 190)
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.Size = New System.Drawing.Size(120, 24)
        Me.CheckBox15.TabIndex = 15
        Me.CheckBox15.Text = "Coolant feedback"
        '
        'CheckBox16
        '
        Me.CheckBox16.Location = New System.Drawing.Point(24, 210)
        Me.CheckBox16.Name = "CheckBox16"
        Me.CheckBox16.Size = New System.Drawing.Size(128, 24)
        Me.CheckBox16.TabIndex = 14
        Me.CheckBox16.Text = "Air temp. feedback"
        '
        'CheckBox17
        '
        Me.CheckBox17.Location = New System.Drawing.Point(24, 230)
        Me.CheckBox17.Name = "CheckBox17"
        Me.CheckBox17.TabIndex = 13
        Me.CheckBox17.Text = "Coil dwell time"
        '
        'CheckBox18
        '
        Me.CheckBox18.Location = New System.Drawing.Point(24, 250)
        Me.CheckBox18.Name = "CheckBox18"
        Me.CheckBox18.Size = New System.Drawing.Size(128, 24)
        Me.CheckBox18.TabIndex = 12
        Me.CheckBox18.Text = "Injector opening time"
        '
        'CheckBox19
        '
        Me.CheckBox19.Location = New System.Drawing.Point(192, 150)
        Me.CheckBox19.Name = "CheckBox19"
        Me.CheckBox19.TabIndex = 23
        Me.CheckBox19.Text = "AFR 1"
        '
        'CheckBox20
        '
        Me.CheckBox20.Location = New System.Drawing.Point(192, 170)
        Me.CheckBox20.Name = "CheckBox20"
        Me.CheckBox20.TabIndex = 22
        Me.CheckBox20.Text = "AFR 2"
        '
        'CheckBox21
        '
        Me.CheckBox21.Location = New System.Drawing.Point(192, 190)
        Me.CheckBox21.Name = "CheckBox21"
        Me.CheckBox21.TabIndex = 21
        Me.CheckBox21.Text = "AFR target"
        '
        'CheckBox22
        '
        Me.CheckBox22.Location = New System.Drawing.Point(192, 210)
        Me.CheckBox22.Name = "CheckBox22"
        Me.CheckBox22.TabIndex = 20
        Me.CheckBox22.Text = "AFR feedback"
        '
        'CheckBox23
        '
        Me.CheckBox23.Location = New System.Drawing.Point(192, 230)
        Me.CheckBox23.Name = "CheckBox23"
        Me.CheckBox23.TabIndex = 19
        Me.CheckBox23.Text = "Idle PWM duty"
        '
        'CheckBox24
        '
        Me.CheckBox24.Location = New System.Drawing.Point(192, 250)
        Me.CheckBox24.Name = "CheckBox24"
        Me.CheckBox24.Size = New System.Drawing.Size(112, 24)
        Me.CheckBox24.TabIndex = 18
        Me.CheckBox24.Text = "PWM map duty"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.CheckBox17)
        Me.GroupBox1.Controls.Add(Me.CheckBox18)
        Me.GroupBox1.Controls.Add(Me.CheckBox5)
        Me.GroupBox1.Controls.Add(Me.CheckBox20)
        Me.GroupBox1.Controls.Add(Me.CheckBox24)
        Me.GroupBox1.Controls.Add(Me.CheckBox12)
        Me.GroupBox1.Controls.Add(Me.CheckBox7)
        Me.GroupBox1.Controls.Add(Me.CheckBox8)
        Me.GroupBox1.Controls.Add(Me.CheckBox9)
        Me.GroupBox1.Controls.Add(Me.CheckBox10)
        Me.GroupBox1.Controls.Add(Me.CheckBox11)
        Me.GroupBox1.Controls.Add(Me.CheckBox4)
        Me.GroupBox1.Controls.Add(Me.CheckBox6)
        Me.GroupBox1.Controls.Add(Me.CheckBox14)
        Me.GroupBox1.Controls.Add(Me.CheckBox22)
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        Me.GroupBox1.Controls.Add(Me.CheckBox23)
        Me.GroupBox1.Controls.Add(Me.CheckBox21)
        Me.GroupBox1.Controls.Add(Me.CheckBox19)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.CheckBox16)
        Me.GroupBox1.Controls.Add(Me.CheckBox15)
        Me.GroupBox1.Controls.Add(Me.CheckBox3)
        Me.GroupBox1.Controls.Add(Me.CheckBox13)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(320, 340)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        '
        'ComboBox1
        '
        Me.ComboBox1.Items.AddRange(New Object() {"Eighth", "Quarter", "Half", "Maximum"})
        Me.ComboBox1.Location = New System.Drawing.Point(144, 295)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(80, 21)
        Me.ComboBox1.TabIndex = 25
        Me.ComboBox1.Text = "Maximum"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(70, 298)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Sample rate:"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(128, 360)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 23)
        Me.Button1.TabIndex = 25
        Me.Button1.Text = "Save settings"
        '
        'loggingoptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(336, 397)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "loggingoptions"
        Me.Text = "Logging options"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
