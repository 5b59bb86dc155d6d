Imports Injection_Tuner

''' <summary>
''' The realtime display and the static timing window, opened from the main window's menu.
''' </summary>
Public Class DisplayTests

    ''' <summary>
    ''' Paints a dial into a picture as the window would.
    ''' </summary>
    Private Shared Function paint(ByVal dial As PictureBox) As Bitmap
        Dim picture As New Bitmap(dial.Width, dial.Height)
        ' The dial paints into an off-screen bitmap through its own OnPaint, so its pixels can be
        ' read without showing the window.
        Using g = Graphics.FromImage(picture)
            Raise(dial, "OnPaint", New PaintEventArgs(g, New Rectangle(0, 0, dial.Width, dial.Height)))
        End Using
        Return picture
    End Function

    ''' <summary>
    ''' Whether a hand is drawn at the dial angle (135 at 7:30, 270 upright, 405 at 4:30), the
    ''' given distance from the centre.
    ''' </summary>
    Private Shared Function handAt(ByVal picture As Bitmap, ByVal centre As Integer, ByVal angle As Double, ByVal radius As Integer) As Boolean
        ' Subtracting 270 gives the turn from upright, clockwise positive; screen y grows
        ' downward, hence the minus. For 405 the turn is 135 degrees, sine 0.707 and cosine
        ' -0.707, a point below and right of the centre.
        Dim turn = (angle - 270) * Math.PI / 180
        Dim x = CInt(centre + radius * Math.Sin(turn)), y = CInt(centre - radius * Math.Cos(turn))
        ' Any pure red pixel in the 7 by 7 square around the point counts, so a hand a few pixels
        ' off the exact ray still matches.
        For dx = -3 To 3
            For dy = -3 To 3
                If picture.GetPixel(x + dx, y + dy).ToArgb() = Color.Red.ToArgb() Then Return True
            Next
        Next
        Return False
    End Function

    <Theory>
    <InlineData(0, 0, 50, 0)>
    <InlineData(0, 1, 100, 0)>
    <InlineData(0, 2, 150, 0)>
    <InlineData(1, 0, 0, 50)>
    Public Sub RealtimeDialsPointWhereTheReadingsPutThem(ByVal throttle As Integer, ByVal scale As Integer, ByVal pressure As Integer, ByVal throttleopen As Integer)
        page5(71) = throttle : page5(29) = scale : map = pressure : tps = throttleopen
        ' 5000 of maxrevs 10000 puts one revs hand upright; the revs dial is also expected to show
        ' a second hand at the 405 end.
        rpm = 5000 : maxrevs = 10000 : volts = 13 : coolant = 150 : airtemperature = 50
        Dim window = Open(Of running)(Program().MenuRunning)
        Dim load = paint(window.clock), revs = paint(window.clock2)
        Assert.True(handAt(load, 150, 270, 80))
        Assert.False(handAt(load, 150, 135, 80))
        Assert.True(handAt(revs, 150, 270, 80))
        Assert.True(handAt(revs, 150, 405, 80))
        Assert.True(handAt(paint(window.Voltage), 100, 360, 50))
        Assert.True(handAt(paint(window.Duty), 100, 405, 50))
        Assert.True(handAt(paint(window.AirTempGauge), 100, 270, 50))
        Run(Sub() window.Close())
    End Sub

    <Theory>
    <InlineData("60-2 ", 1, 44, 300, 300, 270, 1, 14)>
    <InlineData("36-1 ", 1, 44, 300, 300, 10, 0, 10)>
    <InlineData("Renix", 0, 25, 5, 355, -3, 0, 17)>
    <InlineData("MX5-A", 0, 13, 3, 357, 4, 0, 14)>
    Public Sub StaticTimingShowsAndSavesTheWheelsAngle(ByVal wheel As String, ByVal high As Integer, ByVal low As Integer, ByVal shown As Integer, ByVal turned As Integer, ByVal saved As Integer, ByVal savedhigh As Integer, ByVal savedlow As Integer)
        numcyls = "4cyl " & wheel
        ' For the 60-2 and 36-1 rows the bytes read as high times 256 plus low, 256 + 44 = 300,
        ' and the image turns by that angle; for the other wheels it turns by 360 minus the shown
        ' angle, 355 for 5.
        page5(0) = high : page5(1) = low : page5(30) = 0
        Dim window = Open(Of cranksensorsetup)(Program().MenuStaticTiming)
        Assert.Equal(shown, CInt(window.angle.Value))
        Assert.Equal(turned, window.RImage1.Rotation)
        Assert.NotNull(window.RImage1.Image)
        Dim burned = 0
        ' Counting the burn event proves one press of Button1 raises it exactly once.
        AddHandler window.burn, Sub() burned += 1
        Run(Sub()
                window.angle.Value = saved
                ' The lock box and the value 15 are expected back in page5(72) and page5(73).
                window.CheckBox2.Checked = True
                window.NumericUpDown1.Value = 15
                window.Button1.PerformClick()
            End Sub)
        Assert.Equal(1, burned)
        Assert.Equal({savedhigh, savedlow}, {page5(0), page5(1)})
        Assert.Equal({1, 15}, {page5(72), page5(73)})
        Run(Sub() window.Close())
        ' Ten spaces clear the shared signature so later tests don't see this wheel.
        numcyls = Space(10)
    End Sub

    <Fact>
    Public Sub StaticTimingReopensWithTheLockItSaved()
        Dim window = Open(Of cranksensorsetup)(Program().MenuStaticTiming)
        Run(Sub()
                window.CheckBox2.Checked = True
                window.Button1.PerformClick()
                window.Close()
            End Sub)
        ' A fresh window must take the lock from the saved page, not from the closed window's box.
        window = Open(Of cranksensorsetup)(Program().MenuStaticTiming)
        Assert.True(window.CheckBox2.Checked)
        Run(Sub() window.Close())
    End Sub

End Class
