Imports Injection_Tuner

''' <summary>
''' Datalogging through the main window against the stand-in ECU, read back by Export to CSV.
''' </summary>
Public Class DatalogTests
    Implements IDisposable

    Private ReadOnly ecu As New StandIn("4cyl 60-2 ", "3000", "60", "20", "13", "80", "25")
    Private ReadOnly main As injbase = Start(ecu.Address)

    Public Sub Dispose() Implements IDisposable.Dispose
        Run(Sub() main.Close())
        ecu.Dispose()
    End Sub

    ''' <summary>
    ''' Logs for a while and gives the new log's lines.
    ''' </summary>
    Private Function log(ByVal milliseconds As Integer) As String
        ' Files already in logs are set aside so Except leaves only the one this run made; Single
        ' fails the test if the run made none or more than one.
        Dim before = If(IO.Directory.Exists("logs"), IO.Directory.GetFiles("logs"), {})
        Run(Sub() main.MenuStartLog.PerformClick())
        Wait(milliseconds)
        Run(Sub() main.MenuStopLog.PerformClick())
        Return IO.Path.GetFullPath(IO.Directory.GetFiles("logs").Except(before).Single())
    End Function

    <Fact>
    Public Sub ALogExportsTheChosenReadingsScaled()
        lograte = 0
        Array.Clear(logsettings, 0, 24)
        For Each chosen In {0, 1, 3, 7} : logsettings(chosen) = 1 : Next
        Dim file = log(700)
        Dim csv = IO.Path.Combine(IO.Path.GetTempPath(), "tuner-datalog.csv")
        IO.File.Delete(csv)
        Dim window = Open(Of excel)(main.MenuExcel)
        Answering(Sub() window.Button1.PerformClick(), ChooseFile(file))
        Answering(Sub() window.Button2.PerformClick(), ChooseFile(csv))
        Dim rows = IO.File.ReadAllLines(csv)
        Assert.InRange(rows.Length, 4, 20)
        ' Time, RPM, MAP, TPS (not logged), voltage; pulse width 1 is page0's zero cell.
        Dim row = rows(2).Split(","c)
        Assert.Equal({"3000", "60", "0", "13"}, row.Skip(1).Take(4).ToArray())
        Assert.Equal("0", row(8))
        Run(Sub() window.Close())
    End Sub

    <Fact>
    Public Sub AnEighthRateKeepsEveryEighthBlock()
        lograte = 3
        ' Skip(25) passes the title line and the 24 flag lines; each block line starts with its
        ' time.
        Dim lines = IO.File.ReadAllLines(log(1500)).Skip(25).Select(Function(l) CInt(l.Split(" "c)(0))).ToArray()
        Assert.InRange(lines.Length, 1, 4)
        For n = 1 To lines.Length - 1
            Assert.True(lines(n) - lines(n - 1) >= 8 * 55)
        Next
    End Sub

    <Fact>
    Public Sub LoggingOptionsAreReadAtStart()
        ' The flags are 23 zeros and then a one, so only the last reading is chosen.
        IO.File.WriteAllLines(Beside("logsettings.cfg"), {"Logging parameters:", "2"}.Concat(Enumerable.Repeat("0", 23)).Concat({"1"}))
        Dim again = Start(Nothing)
        Assert.Equal(2, lograte)
        Assert.Equal({0, 1}, {logsettings(0), logsettings(23)})
        Run(Sub() again.Close())
        IO.File.Delete(Beside("logsettings.cfg"))
        ' With the file gone, a new start falls back to rate 0 and all 24 readings.
        again = Start(Nothing)
        Assert.Equal(0, lograte)
        Assert.Equal(24, logsettings.Sum())
        Run(Sub() again.Close())
    End Sub

End Class
