''' <summary>
''' The main window: an MDI container whose menu opens each window of the program, one of each at
''' a time, and which hears what those windows change.
''' </summary>
Public Class injbase

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ' Each child is held while it is open; its close event sets it back to Nothing so the menu
    ' opens a new one.
    Private WithEvents loadsitesform As loadsites
    Private WithEvents loggingoptionsform As loggingoptions
    Private WithEvents excelform As excel
    Private WithEvents crankform As cranksensorsetup
    Private WithEvents runningform As running
    Private WithEvents fuel1form As Form2
    Private WithEvents fuel2form As fuel2form
    Private WithEvents spark1form As form4
    Private WithEvents spark2form As spark2form
    Private WithEvents injtimingform As form6
    Private WithEvents pwmform As pwmmap
    Private WithEvents afrform As afrtargetmap

    ''' <summary>
    ''' The link to the ECU.
    ''' </summary>
    Private link As New eculink

    ''' <summary>
    ''' Connects to the ECU the port setting names and reads its signature and every page.
    ''' </summary>
    Private Sub injbase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        readlogsettings()
        Dim port As String = eculink.portsetting()
        Try
            link.open(port)
            link.readall()
        Catch ex As Exception
            link.close()
            MessageBox.Show("No ECU answered on " & port & ". The program goes on without it.", "ECU not found", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        If link.connected Then
            ' This thread reads the live readings while the link stays connected.
            Dim poller As New Threading.Thread(AddressOf poll)
            poller.IsBackground = True
            poller.Start()
        End If
    End Sub

    Private Sub injbase_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        MenuStopLog_Click(Nothing, Nothing)
        link.close()
    End Sub

    ''' <summary>
    ''' Reads the realtime block about every 60 ms into the live readings, until the link closes.
    ''' </summary>
    Private Sub poll()
        Do
            Threading.Thread.Sleep(60)
            Dim readings() As Integer = link.realtime()
            If readings Is Nothing Then Exit Do
            rpm = readings(0) * 50
            map = readings(1)
            tps = readings(2)
            volts = readings(3)
            loadbin = readings(4)
            rpmbin = readings(5)
            coolant = readings(12)
            airtemperature = readings(13)
            If rpm > maxrevs Then maxrevs = rpm
            writelog(readings)
        Loop
    End Sub

    ''' <summary>
    ''' Reads logsettings.cfg from beside the program, in the layout the logging options window
    ''' writes: a header line, lograte, then a 0 or 1 line for each of the 24 readings. Without the
    ''' file every reading is logged at the maximum rate.
    ''' </summary>
    Private Sub readlogsettings()
        Dim file As String = Mid(Application.ExecutablePath, 1, InStrRev(Application.ExecutablePath, IO.Path.DirectorySeparatorChar)) + "logsettings.cfg"
        If IO.File.Exists(file) Then
            Dim lines() As String = IO.File.ReadAllLines(file)
            lograte = CInt(lines(1))
            For i As Integer = 0 To 23
                logsettings(i) = CInt(lines(2 + i))
            Next
        Else
            lograte = 0
            For i As Integer = 0 To 23
                logsettings(i) = 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' The datalog while one runs: its file, its clock and the realtime blocks seen since it
    ''' started. It is shared with the polling thread.
    ''' </summary>
    Private logfile As IO.StreamWriter
    Private logclock As Stopwatch
    Private logblocks As Integer

    ''' <summary>
    ''' Starts a new log in the logs folder that Export to CSV opens: the header line and the 24
    ''' flags it checks. The file stays locked until the log stops.
    ''' </summary>
    Private Sub MenuStartLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStartLog.Click
        MenuStopLog_Click(Nothing, Nothing)
        IO.Directory.CreateDirectory("logs")
        Dim name As String = "logs/log" & Date.Now.ToString("ddMMyyHHmmssfff") & ".log"
        Dim file As New IO.StreamWriter(New IO.FileStream(name, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None))
        file.WriteLine("Dralatec Log File - Injection")
        For i As Integer = 0 To 23
            file.WriteLine(logsettings(i))
        Next
        SyncLock Me
            logblocks = 0
            logclock = Stopwatch.StartNew()
            logfile = file
        End SyncLock
    End Sub

    Private Sub MenuStopLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStopLog.Click
        SyncLock Me
            If logfile IsNot Nothing Then logfile.Close()
            logfile = Nothing
        End SyncLock
    End Sub

    ''' <summary>
    ''' Logs a realtime block when lograte keeps it (0: every one, 1: every 2nd, 2: every 4th, 3:
    ''' every 8th): the milliseconds since the log started, then each chosen reading, raw, in
    ''' channel order.
    ''' </summary>
    Private Sub writelog(ByVal readings() As Integer)
        SyncLock Me
            If logfile Is Nothing Then Return
            logblocks += 1
            If (logblocks - 1) Mod (1 << lograte) <> 0 Then Return
            Dim line As String = CStr(logclock.ElapsedMilliseconds)
            For i As Integer = 0 To 23
                If logsettings(i) = 1 Then line &= " " & readings(i)
            Next
            logfile.WriteLine(line)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Shows a child inside this window, or brings it to the front when it is already open.
    ''' </summary>
    Private Sub showchild(ByVal child As Form)
        child.MdiParent = Me
        child.Show()
        child.BringToFront()
    End Sub

    Private Sub MenuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuExit.Click
        Close()
    End Sub

    Private Sub MenuLoadSites_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLoadSites.Click
        If loadsitesform Is Nothing Then loadsitesform = New loadsites
        showchild(loadsitesform)
    End Sub
    Private Sub closedloadsites() Handles loadsitesform.closedform
        loadsitesform = Nothing
    End Sub

    Private Sub MenuLoggingOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLoggingOptions.Click
        If loggingoptionsform Is Nothing Then loggingoptionsform = New loggingoptions
        showchild(loggingoptionsform)
    End Sub
    Private Sub closedloggingoptions() Handles loggingoptionsform.closedform
        loggingoptionsform = Nothing
    End Sub

    Private Sub MenuStaticTiming_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStaticTiming.Click
        If crankform Is Nothing Then crankform = New cranksensorsetup
        showchild(crankform)
    End Sub
    Private Sub closedcrank() Handles crankform.closedform
        crankform = Nothing
    End Sub

    Private Sub MenuRunning_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRunning.Click
        If runningform Is Nothing Then runningform = New running
        showchild(runningform)
    End Sub
    Private Sub closedrunning() Handles runningform.closedform
        runningform = Nothing
    End Sub

    Private Sub MenuExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuExcel.Click
        If excelform Is Nothing Then excelform = New excel
        showchild(excelform)
    End Sub
    Private Sub closedexcel() Handles excelform.ClosedForm
        excelform = Nothing
    End Sub

    Private Sub MenuFuel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFuel1.Click
        If fuel1form Is Nothing Then fuel1form = New Form2
        showchild(fuel1form)
    End Sub
    Private Sub closedfuel1form() Handles fuel1form.ClosedF1
        fuel1form = Nothing
    End Sub

    Private Sub MenuFuel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFuel2.Click
        If fuel2form Is Nothing Then fuel2form = New fuel2form
        showchild(fuel2form)
    End Sub
    Private Sub closedfuel2form() Handles fuel2form.ClosedForm
        fuel2form = Nothing
    End Sub

    Private Sub MenuSpark1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSpark1.Click
        If spark1form Is Nothing Then spark1form = New form4
        showchild(spark1form)
    End Sub
    Private Sub closedspark1form() Handles spark1form.ClosedForm
        spark1form = Nothing
    End Sub

    Private Sub MenuSpark2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSpark2.Click
        If spark2form Is Nothing Then spark2form = New spark2form
        showchild(spark2form)
    End Sub
    Private Sub closedspark2form() Handles spark2form.ClosedForm
        spark2form = Nothing
    End Sub

    Private Sub MenuInjTiming_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuInjTiming.Click
        If injtimingform Is Nothing Then injtimingform = New form6
        showchild(injtimingform)
    End Sub
    Private Sub closedinjtimingform() Handles injtimingform.ClosedForm
        injtimingform = Nothing
    End Sub

    Private Sub MenuPwm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPwm.Click
        If pwmform Is Nothing Then pwmform = New pwmmap
        showchild(pwmform)
    End Sub
    Private Sub closedpwmform() Handles pwmform.ClosedForm
        pwmform = Nothing
    End Sub

    Private Sub MenuAfr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAfr.Click
        If afrform Is Nothing Then afrform = New afrtargetmap
        showchild(afrform)
    End Sub
    Private Sub closedafrform() Handles afrform.ClosedForm
        afrform = Nothing
    End Sub

    ''' <summary>
    ''' New load sites were saved: every open map shows the new load axis.
    ''' </summary>
    Private Sub changedloadsites() Handles loadsitesform.changedloadsites
        If fuel1form IsNot Nothing Then fuel1form.copyaxissitesin()
        If fuel2form IsNot Nothing Then fuel2form.copyaxissitesin()
        If spark1form IsNot Nothing Then spark1form.copyaxissitesin()
        If spark2form IsNot Nothing Then spark2form.copyaxissitesin()
        If injtimingform IsNot Nothing Then injtimingform.loadtheform()
        If pwmform IsNot Nothing Then pwmform.copyaxissitesin()
        If afrform IsNot Nothing Then afrform.copyaxissitesin()
    End Sub

    ' Each map's edits go to its page: Write sends the page, the byte event its key cell, and Burn
    ' sends the page and burns it.
    Private Sub writefuel1form() Handles fuel1form.WriteF1
        link.writepage(0)
    End Sub
    Private Sub bytefuel1form() Handles fuel1form.writef1byte
        link.writebyte(0)
    End Sub
    Private Sub burnfuel1form() Handles fuel1form.BurnData
        link.burnpage(0)
    End Sub

    Private Sub writefuel2form() Handles fuel2form.Write
        link.writepage(7)
    End Sub
    Private Sub bytefuel2form() Handles fuel2form.writef2byte
        link.writebyte(7)
    End Sub
    Private Sub burnfuel2form() Handles fuel2form.Burn
        link.burnpage(7)
    End Sub

    Private Sub writespark1form() Handles spark1form.Write
        link.writepage(1)
    End Sub
    Private Sub bytespark1form() Handles spark1form.writes1byte
        link.writebyte(1)
    End Sub
    Private Sub burnspark1form() Handles spark1form.Burn
        link.burnpage(1)
    End Sub

    Private Sub writespark2form() Handles spark2form.Write
        link.writepage(6)
    End Sub
    Private Sub bytespark2form() Handles spark2form.writes2byte
        link.writebyte(6)
    End Sub
    Private Sub burnspark2form() Handles spark2form.Burn
        link.burnpage(6)
    End Sub

    Private Sub writeinjtimingform() Handles injtimingform.Write
        link.writepage(2)
    End Sub
    Private Sub byteinjtimingform() Handles injtimingform.writeinjtimbyte
        link.writebyte(2)
    End Sub
    Private Sub burninjtimingform() Handles injtimingform.Burn
        link.burnpage(2)
    End Sub

    Private Sub writepwmform() Handles pwmform.Write
        link.writepage(4)
    End Sub
    Private Sub bytepwmform() Handles pwmform.writepwmbyte
        link.writebyte(4)
    End Sub
    Private Sub burnpwmform() Handles pwmform.Burn
        link.burnpage(4)
    End Sub

    Private Sub writeafrform() Handles afrform.Write
        link.writepage(8)
    End Sub
    Private Sub byteafrform() Handles afrform.writeafrbyte
        link.writebyte(8)
    End Sub
    Private Sub burnafrform() Handles afrform.Burn
        link.burnpage(8)
    End Sub

    Private Sub burnsettings() Handles loadsitesform.SettingsBurned, crankform.burn
        link.burnpage(5)
    End Sub

End Class
