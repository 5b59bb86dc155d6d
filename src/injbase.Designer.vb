Partial Class injbase
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStartLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStopLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuMaps As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuFuel1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuFuel2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSpark1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSpark2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuInjTiming As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPwm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuAfr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuLoadSites As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStaticTiming As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuLoggingOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuRunning As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuExcel As System.Windows.Forms.ToolStripMenuItem

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.MenuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStartLog = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStopLog = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuMaps = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuFuel1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuFuel2 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSpark1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSpark2 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuInjTiming = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuPwm = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuAfr = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSetup = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuLoadSites = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStaticTiming = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuLoggingOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuTools = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuRunning = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuExcel = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFile, Me.MenuMaps, Me.MenuSetup, Me.MenuTools})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1016, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'MenuFile
        '
        Me.MenuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuStartLog, Me.MenuStopLog, Me.MenuExit})
        Me.MenuFile.Name = "MenuFile"
        Me.MenuFile.Text = "&File"
        '
        'MenuStartLog
        '
        Me.MenuStartLog.Name = "MenuStartLog"
        Me.MenuStartLog.Text = "Start &log"
        '
        'MenuStopLog
        '
        Me.MenuStopLog.Name = "MenuStopLog"
        Me.MenuStopLog.Text = "Sto&p log"
        '
        'MenuExit
        '
        Me.MenuExit.Name = "MenuExit"
        Me.MenuExit.Text = "E&xit"
        '
        'MenuMaps
        '
        Me.MenuMaps.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFuel1, Me.MenuFuel2, Me.MenuSpark1, Me.MenuSpark2, Me.MenuInjTiming, Me.MenuPwm, Me.MenuAfr})
        Me.MenuMaps.Name = "MenuMaps"
        Me.MenuMaps.Text = "&Maps"
        '
        'MenuFuel1
        '
        Me.MenuFuel1.Name = "MenuFuel1"
        Me.MenuFuel1.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.MenuFuel1.Text = "Primary fuel map"
        '
        'MenuFuel2
        '
        Me.MenuFuel2.Name = "MenuFuel2"
        Me.MenuFuel2.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.MenuFuel2.Text = "Secondary fuel map"
        '
        'MenuSpark1
        '
        Me.MenuSpark1.Name = "MenuSpark1"
        Me.MenuSpark1.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.MenuSpark1.Text = "Primary ignition map"
        '
        'MenuSpark2
        '
        Me.MenuSpark2.Name = "MenuSpark2"
        Me.MenuSpark2.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.MenuSpark2.Text = "Secondary ignition map"
        '
        'MenuInjTiming
        '
        Me.MenuInjTiming.Name = "MenuInjTiming"
        Me.MenuInjTiming.Text = "Injection timing map"
        '
        'MenuPwm
        '
        Me.MenuPwm.Name = "MenuPwm"
        Me.MenuPwm.Text = "PWM map"
        '
        'MenuAfr
        '
        Me.MenuAfr.Name = "MenuAfr"
        Me.MenuAfr.Text = "AFR target map"
        '
        'MenuSetup
        '
        Me.MenuSetup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuLoadSites, Me.MenuStaticTiming, Me.MenuLoggingOptions})
        Me.MenuSetup.Name = "MenuSetup"
        Me.MenuSetup.Text = "&Setup"
        '
        'MenuLoadSites
        '
        Me.MenuLoadSites.Name = "MenuLoadSites"
        Me.MenuLoadSites.Text = "&Load sites setup"
        '
        'MenuStaticTiming
        '
        Me.MenuStaticTiming.Name = "MenuStaticTiming"
        Me.MenuStaticTiming.Text = "&Static timing"
        '
        'MenuLoggingOptions
        '
        Me.MenuLoggingOptions.Name = "MenuLoggingOptions"
        Me.MenuLoggingOptions.Text = "L&ogging options"
        '
        'MenuTools
        '
        Me.MenuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuRunning, Me.MenuExcel})
        Me.MenuTools.Name = "MenuTools"
        Me.MenuTools.Text = "&Tools"
        '
        'MenuRunning
        '
        Me.MenuRunning.Name = "MenuRunning"
        Me.MenuRunning.Text = "&Realtime display"
        '
        'MenuExcel
        '
        Me.MenuExcel.Name = "MenuExcel"
        Me.MenuExcel.Text = "&Export to CSV"
        '
        'injbase
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1016, 700)
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "injbase"
        Me.Text = "Injection Tuner"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
