Imports Injection_Tuner

''' <summary>
''' The program against the stand-in ECU, through the main window and its real link.
''' </summary>
Public Class LinkTests
    Implements IDisposable

    Private ReadOnly ecu As New StandIn("4cyl 36-1 ", "3000", "60", "20", "13", "80", "25")
    Private ReadOnly main As injbase = Start(ecu.Address)

    Public Sub Dispose() Implements IDisposable.Dispose
        Run(Sub() main.Close())
        ecu.Dispose()
    End Sub

    Private Function fuelmap() As Form2
        ' The key site is shared, so it is put back at the corner before each map opens.
        keysitex = 0 : keysitey = 0
        Return Open(Of Form2)(main.MenuFuel1)
    End Function

    <Fact>
    Public Sub TheTuneReadOnConnectShowsInAMap()
        Assert.Equal("4cyl 36-1 ", numcyls)
        Assert.Equal(20 + 15 * 13, page5(15))
        ' The speed axis the stand-in starts with: site 2 is code 26, 1300 rpm.
        Assert.Equal("1300", Box(Of TextBox)(fuelmap(), "TextBox17").Text)
    End Sub

    <Fact>
    Public Sub EnterAndPageUpReachTheStandIn()
        Dim window = fuelmap()
        MapTests.Enter(window, 0, "123")
        Assert.Equal(123, ecu.Page(0)(0))
        ' PageUp sends the key cell alone: a cell typed but not entered stays as the ECU had it.
        Run(Sub() MapTests.Cells(window)(5).Text = "99")
        Press(window, Keys.PageUp)
        Wait(300)
        Assert.Equal({124, 0}, {ecu.Page(0)(0), ecu.Page(0)(5)})
    End Sub

    <Fact>
    Public Sub SaveBurnsThePageIntoTheTune()
        Dim window = fuelmap()
        Run(Sub() MapTests.Cells(window)(0).Text = "50")
        Raise(window, "OnKeyPress", New KeyPressEventArgs("s"c))
        Assert.Equal(50, ecu.Burned(0)(0))
    End Sub

    <Fact>
    Public Sub SetupSavesWriteAndBurnPage5()
        Dim sites = Open(Of loadsites)(main.MenuLoadSites)
        Run(Sub()
                For n = 1 To 14 : Box(Of TextBox)(sites, "TextBox" & n).Text = CStr(n * 7) : Next
                sites.Button1.PerformClick()
            End Sub)
        ' The top site, 98 kPa at scale 0, is (98 + 1.0165) / 0.41, about 241.5, which CInt rounds
        ' to 242.
        Assert.Equal(CInt((98 + 1.0165) / 0.41), ecu.Burned(5)(15))
        Dim timing = Open(Of cranksensorsetup)(main.MenuStaticTiming)
        Run(Sub()
                timing.angle.Value = 90
                timing.Button1.PerformClick()
            End Sub)
        ' On this 36-1 wheel 90 degrees is burned as high byte 0 and low byte 90.
        Assert.Equal({0, 90}, ecu.Burned(5).Take(2).Select(Function(b) CInt(b)).ToArray())
    End Sub

    <Fact>
    Public Sub LiveReadingsAndTraceFollowTheStandInsEngine()
        Dim window = fuelmap()
        ' Clearing maxrevs means the 3000 asserted later can only come from the live readings.
        maxrevs = 0
        Run(Sub() window.CheckBox1.Checked = True)
        Wait(400)
        Assert.Equal({3000, 60, 20, 80, 25, 3000}, {rpm, map, tps, coolant, airtemperature, maxrevs})
        ' 3000 rpm is speed code 60, past site 6 (58); 60 kPa is load code 149, past site 8 (140).
        Assert.Equal({6, 8}, {rpmbin, loadbin})
        Assert.Equal({6, 8}, {keysitex, keysitey})
    End Sub

    <Fact>
    Public Sub AnUnreachablePortLeavesTheProgramRunning()
        Dim said As New List(Of String)
        ' Port 0 lets the system pick a free port; stopping at once leaves a port nothing answers
        ' on.
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        Dim port = CType(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()
        Dim alone = Start("localhost:" & port, said)
        Assert.Equal({"ECU not found"}, said)
        Dim window = Open(Of Form2)(alone.MenuFuel1)
        ' Editing a map without a link must not end the program.
        MapTests.Enter(window, 0, "12")
        Assert.False(alone.IsDisposed)
        Run(Sub() alone.Close())
    End Sub

End Class
