Imports Injection_Tuner

''' <summary>
''' The setup windows opened from the main window's menu: load sites, logging options and the CSV
''' export.
''' </summary>
Public Class SetupTests

    ''' <summary>
    ''' Fills TextBox1 to TextBox14 from values in order; the caller presses Save.
    ''' </summary>
    Private Shared Sub typesites(ByVal window As loadsites, ByVal values() As String)
        For n = 1 To 14
            Box(Of TextBox)(window, "TextBox" & n).Text = values(n - 1)
        Next
    End Sub

    <Theory>
    <InlineData(0, 0, "40", 100)>
    <InlineData(0, 1, "80", 100)>
    <InlineData(0, 2, "120", 100)>
    <InlineData(1, 0, "40", 40)>
    Public Sub LoadSitesSaveThroughTheSelectedScale(ByVal throttle As Integer, ByVal scale As Integer, ByVal typed As String, ByVal stored As Integer)
        page5(71) = throttle : page5(29) = scale
        Dim window = Open(Of loadsites)(Program().MenuLoadSites)
        Dim values = Enumerable.Repeat(typed, 14).ToArray()
        ' A first site of 0 converts to about 2.48 on the MAP scales and 0 on throttle, hence the
        ' range 0 to 3.
        values(0) = "0"
        Dim captions = Answering(Sub()
                                     typesites(window, values)
                                     window.Button1.PerformClick()
                                 End Sub)
        ' An empty list means no message box came up.
        Assert.Empty(captions)
        Assert.Equal(stored, page5(15))
        Assert.InRange(page5(2), 0, 3)
        Run(Sub() window.Close())
    End Sub

    <Theory>
    <InlineData("250", "Check value...")>
    <InlineData("x", "Check orders...")>
    Public Sub LoadSitesRefuseOutOfRangeOrOrder(ByVal first As String, ByVal caption As String)
        page5(71) = 0 : page5(29) = 1
        ' Known sites 20 to 150 let the refusal be checked by comparing the whole page with its
        ' copy.
        For n = 2 To 15 : page5(n) = n * 10 : Next
        Dim before = page5.ToArray()
        Dim window = Open(Of loadsites)(Program().MenuLoadSites)
        Dim captions = Answering(Sub()
                                     ' At scale 1, 250 kPa is (250 + 2.033) / 0.8201, about 307,
                                     ' past a byte, so it is refused as a value; x is refused as
                                     ' an order.
                                     typesites(window, {first, "20", "30", "40", "50", "60", "70", "80", "90", "100", "110", "120", "130", "140"})
                                     window.Button1.PerformClick()
                                 End Sub)
        Assert.Equal({caption}, captions)
        Assert.Equal(before, page5)
        Dim order = Answering(Sub()
                                  ' 150 first and then 20 descends, so only the order check fails
                                  ' and the page must stay as it was.
                                  typesites(window, {"150", "20", "30", "40", "50", "60", "70", "80", "90", "100", "110", "120", "130", "140"})
                                  window.Button1.PerformClick()
                              End Sub)
        Assert.Equal({"Check orders..."}, order)
        Assert.Equal(before, page5)
        Run(Sub() window.Close())
    End Sub

    <Fact>
    Public Sub LoggingOptionsSaveRateAndReadings()
        Dim window = Open(Of loggingoptions)(Program().MenuLoggingOptions)
        Run(Sub()
                ' Rate choice 1 is expected to be saved as lograte 2.
                window.ComboBox1.SelectedIndex = 1
                For n = 1 To 24
                    ' Boxes 1 and 5 are expected as logsettings(0) and logsettings(4).
                    Box(Of CheckBox)(window, "CheckBox" & n).Checked = (n = 1 Or n = 5)
                Next
                window.Button1.PerformClick()
                window.Close()
            End Sub)
        Assert.Equal(2, lograte)
        Assert.Equal({1, 0, 0, 0, 1}, logsettings.Take(5).ToArray())
        Assert.Equal(2, logsettings.Sum())
        Dim lines = IO.File.ReadAllLines(Beside("logsettings.cfg"))
        ' 26 lines: the title, the rate and one flag for each of the 24 readings.
        Assert.Equal(26, lines.Length)
        Assert.Equal({"Logging parameters:", "2", "1", "0", "0", "0", "1"}, lines.Take(7).ToArray())
    End Sub

    <Fact>
    Public Sub ExportToCsvWritesTheScaledColumns()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "tuner-export")
        IO.Directory.CreateDirectory(folder)
        Dim log = IO.Path.Combine(folder, "a.log"), csv = IO.Path.Combine(folder, "a.csv")
        IO.File.Delete(csv)
        ' RPM, voltage, pulse width 1 and AFR 1 logged.
        Dim flags = Enumerable.Repeat("0", 24).ToArray()
        flags(0) = "1" : flags(3) = "1" : flags(7) = "1" : flags(18) = "1"
        ' Each block line is a time followed by the chosen readings in flag order: 60, 13, 100 and
        ' 47 for RPM, voltage, pulse width 1 and AFR 1.
        IO.File.WriteAllLines(log, {"Dralatec Log File - Injection"}.Concat(flags).Concat({"0 60 13 100 47", "5 61 12 90 50"}))
        Dim window = Open(Of excel)(Program().MenuExcel)
        Answering(Sub() window.Button1.PerformClick(), ChooseFile(log))
        Answering(Sub() window.Button2.PerformClick(), ChooseFile(csv))
        Dim rows = IO.File.ReadAllLines(csv)
        Assert.Equal(3, rows.Length)
        Dim first = rows(1).Split(","c)
        ' RPM is the code 60 times 50; MAP and TPS were not chosen and read 0.
        Assert.Equal({"0", "3000", "0", "0", "13"}, first.Take(5).ToArray())
        ' 100 counts of 0.064 ms is 6.4 ms.
        Assert.Equal(6.4, CDbl(first(8)), 3)
        Assert.Equal(14.7, CDbl(first(19)), 3)
        Assert.Equal("5", rows(2).Split(","c)(0))
        Run(Sub() window.Close())
    End Sub

    <Fact>
    Public Sub EachBrowseExportsOnlyItsOwnLog()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "tuner-export")
        IO.Directory.CreateDirectory(folder)
        Dim flags = {"1"}.Concat(Enumerable.Repeat("0", 23))
        Dim first = IO.Path.Combine(folder, "first.log"), second = IO.Path.Combine(folder, "second.log"), csv = IO.Path.Combine(folder, "b.csv")
        IO.File.WriteAllLines(first, {"Dralatec Log File - Injection"}.Concat(flags).Concat({"0 10", "1 11"}))
        IO.File.WriteAllLines(second, {"Dralatec Log File - Injection"}.Concat(flags).Concat({"0 20"}))
        IO.File.Delete(csv)
        Dim window = Open(Of excel)(Program().MenuExcel)
        Answering(Sub() window.Button1.PerformClick(), ChooseFile(first))
        ' Browsing again replaces the first log rather than adding to it.
        Answering(Sub() window.Button1.PerformClick(), ChooseFile(second))
        Answering(Sub() window.Button2.PerformClick(), ChooseFile(csv))
        ' Skip(1) passes the header row; the one block of the second log is time 0 and code 20,
        ' which is 1000 rpm at 50 a code.
        Assert.Equal({"0", "1000"}, IO.File.ReadAllLines(csv).Skip(1).Single().Split(","c).Take(2).ToArray())
        Run(Sub() window.Close())
    End Sub

End Class
