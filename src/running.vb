Imports System.Threading

Public Class running

    Public Event closedform()

    Dim handSecond As New cHands
    Dim telltale As New cHands
    Dim handMap As New cHands
    Dim handVolts As New cHands
    Dim handPW As New cHands
    Dim handDuty As New cHands
    ''' <summary>
    ''' The centres match the middle of the 300 px and 200 px picture boxes that hands rotate about.
    ''' </summary>
    Dim center As New PointF(150, 150)
    Dim center2 As New PointF(100, 100)
    ''' <summary>
    ''' The executable's folder. The dial images are loaded from it when the form is built, so a
    ''' missing file stops construction.
    ''' </summary>
    Dim path As String = Mid(Application.ExecutablePath, 1, InStrRev(Application.ExecutablePath, IO.Path.DirectorySeparatorChar))
    Dim revsface As New TextureBrush(New Bitmap(path & "/images/rpmface.jpg"))
    Dim rpmbezel As New TextureBrush(New Bitmap(path & "/images/largebezel.jpg"))
    Dim smallbezel As New TextureBrush(New Bitmap(path & "/images/smallbezel.jpg"))
    Dim voltsface As New TextureBrush(New Bitmap(path & "/images/voltsface.jpg"))
    Dim dutyface As New TextureBrush(New Bitmap(path & "/images/coolantface.jpg"))
    Dim pwface As New TextureBrush(New Bitmap(path & "/images/airtempface.jpg"))
    Dim loadface As New TextureBrush(New Bitmap(path & "/images/loadface.jpg"))
    Dim t As System.Threading.Thread
    Dim t2 As System.Threading.Thread

    Private Sub running_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim clockpoints(5) As System.Drawing.Point

        ' The hand is 6 px wide, with its tip at (150,30), 120 px above the centre, and a tail 30
        ' px below. The last point repeats the first to close the outline.
        clockpoints(0) = New System.Drawing.Point(147, 150 + 30)
        clockpoints(1) = New System.Drawing.Point(147, 150)
        clockpoints(2) = New System.Drawing.Point(150, 30)
        clockpoints(3) = New System.Drawing.Point(153, 150)
        clockpoints(4) = New System.Drawing.Point(153, 150 + 30)
        clockpoints(5) = New System.Drawing.Point(147, 150 + 30)

        Dim revspoints(5) As System.Drawing.Point

        ' The same shape for the 200 px dials: the tip is 70 px above the centre (100,100).
        revspoints(0) = New System.Drawing.Point(97, 100 + 30)
        revspoints(1) = New System.Drawing.Point(97, 100)
        revspoints(2) = New System.Drawing.Point(100, 30)
        revspoints(3) = New System.Drawing.Point(103, 100)
        revspoints(4) = New System.Drawing.Point(103, 100 + 30)
        revspoints(5) = New System.Drawing.Point(97, 100 + 30)

        Dim telltalepoints(3) As System.Drawing.Point

        ' A thin triangle from 140 up to 40, drawn as an outline (filled = False) so it reads as a
        ' marker, not a hand.
        telltalepoints(0) = New System.Drawing.Point(147, 140)
        telltalepoints(1) = New System.Drawing.Point(150, 40)
        telltalepoints(2) = New System.Drawing.Point(153, 140)
        telltalepoints(3) = New System.Drawing.Point(147, 140)

        Dim clock2points(5) As System.Drawing.Point

        clock2points(0) = New System.Drawing.Point(97, 100 + 30)
        clock2points(1) = New System.Drawing.Point(97, 100)
        clock2points(2) = New System.Drawing.Point(100, 30)
        clock2points(3) = New System.Drawing.Point(103, 100)
        clock2points(4) = New System.Drawing.Point(103, 100 + 30)
        clock2points(5) = New System.Drawing.Point(97, 100 + 30)

        Dim fuelpoints(5) As System.Drawing.Point

        fuelpoints(0) = New System.Drawing.Point(97, 100 + 30)
        fuelpoints(1) = New System.Drawing.Point(97, 100)
        fuelpoints(2) = New System.Drawing.Point(100, 30)
        fuelpoints(3) = New System.Drawing.Point(103, 100)
        fuelpoints(4) = New System.Drawing.Point(103, 100 + 30)
        fuelpoints(5) = New System.Drawing.Point(97, 100 + 30)

        handSecond.Path.AddLines(clockpoints)
        handSecond.filled = True

        telltale.Path.AddLines(telltalepoints)
        telltale.filled = False

        handMap.Path.AddLines(clockpoints)
        handMap.filled = True

        handVolts.Path.AddLines(revspoints)
        handVolts.filled = True

        handDuty.Path.AddLines(clock2points)
        handDuty.filled = True

        handPW.Path.AddLines(fuelpoints)
        handPW.filled = True

        t = New Thread(AddressOf Me.tracer)
        ' Background threads do not keep the process alive after the window closes.
        t.IsBackground = True
        t.Start()

        t2 = New Thread(AddressOf Me.tracer2)
        t2.IsBackground = True
        t2.Start()

    End Sub
    Sub tracer2()
        Try

            Dim MI6 As New MethodInvoker(AddressOf UpdatePW)
            Dim MI4 As New MethodInvoker(AddressOf UpdateVolts)
            Dim MI5 As New MethodInvoker(AddressOf UpdateDuty)


            Do

                ' Redrawn about every 200 ms, slower than the two large dials.
                Call Thread.Sleep(200)

                Me.BeginInvoke(MI6)
                Me.BeginInvoke(MI4)
                Me.BeginInvoke(MI5)

            Loop

        Catch

        End Try
    End Sub
    Sub tracer()
        Try
            Dim MI3 As New MethodInvoker(AddressOf UpdateRPM)
            Dim MI7 As New MethodInvoker(AddressOf UpdateLoad)

            Do

                ' Redrawn about every 65 ms, faster than the three small dials, so speed and load
                ' track quickly.
                Call Thread.Sleep(65)

                ' Invalidate must run on the UI thread, so each update is queued with BeginInvoke.
                ' Once the form's handle is gone BeginInvoke throws, and the empty Catch ends the
                ' loop.
                Me.BeginInvoke(MI3)
                Me.BeginInvoke(MI7)

            Loop

        Catch

        End Try
    End Sub

    Private Sub UpdateRPM()
        clock2.Invalidate()
    End Sub
    Private Sub UpdateLoad()
        clock.Invalidate()
    End Sub
    Private Sub UpdatePW()
        'Update real time display
        AirTempGauge.Invalidate()
    End Sub
    Private Sub UpdateVolts()
        'Update real time display
        Voltage.Invalidate()
    End Sub
    Private Sub UpdateDuty()
        'Update real time display
        Duty.Invalidate()
    End Sub

    ''' <summary>
    ''' Later fills cover earlier ones: bezel, black ring, face, then hub. The paint handlers draw
    ''' the hand last, over the hub.
    ''' </summary>
    Private Sub drawFace(ByVal g As System.Drawing.Graphics)
        g.FillEllipse(rpmbezel, New Rectangle(5, 5, 290, 290))
        g.FillEllipse(Brushes.Black, New Rectangle(23, 23, 254, 254))
        g.FillEllipse(loadface, New Rectangle(26, 26, 248, 248))
        g.FillEllipse(Brushes.Black, New Rectangle(138, 138, 24, 24))
        g.FillEllipse(Brushes.Gainsboro, New Rectangle(140, 140, 20, 20))
    End Sub
    Private Sub drawFace2(ByVal g As System.Drawing.Graphics)
        g.FillEllipse(rpmbezel, New Rectangle(5, 5, 290, 290))
        g.FillEllipse(Brushes.Black, New Rectangle(23, 23, 254, 254))
        g.FillEllipse(revsface, New Rectangle(26, 26, 248, 248))
        g.FillEllipse(Brushes.Black, New Rectangle(138, 138, 24, 24))
        g.FillEllipse(Brushes.Gainsboro, New Rectangle(140, 140, 20, 20))
    End Sub
    Private Sub drawFace3(ByVal g As System.Drawing.Graphics)
        g.FillEllipse(smallbezel, New Rectangle(3, 3, 194, 194))
        g.FillEllipse(Brushes.Black, New Rectangle(20, 20, 160, 160))
        g.FillEllipse(voltsface, New Rectangle(23, 23, 154, 154))
        g.FillEllipse(Brushes.Black, New Rectangle(90, 90, 20, 20))
        g.FillEllipse(Brushes.Gainsboro, New Rectangle(92, 92, 16, 16))
    End Sub
    Private Sub drawFace4(ByVal g As System.Drawing.Graphics)
        g.FillEllipse(smallbezel, New Rectangle(3, 3, 194, 194))
        g.FillEllipse(Brushes.Black, New Rectangle(20, 20, 160, 160))
        g.FillEllipse(pwface, New Rectangle(23, 23, 154, 154))
        g.FillEllipse(Brushes.Black, New Rectangle(90, 90, 20, 20))
        g.FillEllipse(Brushes.Gainsboro, New Rectangle(92, 92, 16, 16))
    End Sub
    Private Sub drawFace5(ByVal g As System.Drawing.Graphics)
        g.FillEllipse(smallbezel, New Rectangle(3, 3, 194, 194))
        g.FillEllipse(Brushes.Black, New Rectangle(20, 20, 160, 160))
        g.FillEllipse(dutyface, New Rectangle(23, 23, 154, 154))
        g.FillEllipse(Brushes.Black, New Rectangle(90, 90, 20, 20))
        g.FillEllipse(Brushes.Gainsboro, New Rectangle(92, 92, 16, 16))
    End Sub

    Private Sub clock_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles clock.Paint
        drawFace(e.Graphics)

        If page5(71) = 0 Then


            ' Each branch spans 270 degrees from 135 to 405. Full scale is map 100, 200 or 300 for
            ' page5(29) values 0, 1 or anything else.
            If page5(29) = 0 Then
                'sealevel
                handSecond.setAngle(CInt(135 + 2.7 * map), center)

            ElseIf page5(29) = 1 Then
                'pressure 1bar
                handSecond.setAngle(CInt(135 + 2.7 * 0.5 * map), center)

            Else
                'pressure 1.5bar
                handSecond.setAngle(CInt(135 + 0.9 * map), center)
            End If

        Else
            ' Example: tps 50 gives 135 + 135 = 270.
            handSecond.setAngle(CInt(135 + 2.7 * tps), center)
        End If
        handSecond.draw(e.Graphics)


    End Sub
    Private Sub clock2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles clock2.Paint
        drawFace2(e.Graphics)
        ' 135 + 0.027 * rpm, so 0 rpm is 135 and 10000 rpm is 405. The peak marker uses the same
        ' scale as the live hand.
        telltale.setAngle(CInt(135 + 2.7 * 0.5 * maxrevs / 50), center)
        telltale.draw(e.Graphics)
        handMap.setAngle(CInt(135 + 2.7 * 0.5 * rpm / 50), center)
        handMap.draw(e.Graphics)
    End Sub
    Private Sub Voltage_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Voltage.Paint
        drawFace3(e.Graphics)

        Dim reqvolts As Double
        ' Readings below 9 V pin the hand at its start angle. Example: 13 V gives 292.5 + 4 *
        ' 16.875 = 360.
        reqvolts = (volts - 9.0)
        If reqvolts < 0 Then reqvolts = 0
        handVolts.setAngle(CInt(292.5 + reqvolts * 16.875), center2)

        handVolts.draw(e.Graphics)
    End Sub
    Private Sub coolantgauges1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Duty.Paint
        drawFace5(e.Graphics)
        ' Clamped to 135..405, so coolant 100 or more sits at full scale. Example: 50 gives 270.
        If coolant < 0 Then
            handDuty.setAngle(135, center2)
        ElseIf coolant < 100 Then
            handDuty.setAngle(CInt(135 + 2.7 * coolant), center2)
        Else
            handDuty.setAngle(405, center2)
        End If


        handDuty.draw(e.Graphics)
    End Sub
    Private Sub coolantgauges2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles AirTempGauge.Paint
        drawFace4(e.Graphics)

        ' Only negative readings are clamped, pinning the hand at 135. Example: 50 gives 270.
        If airtemperature < 0 Then
            handPW.setAngle(135, center2)
        Else
            handPW.setAngle(CInt(135 + 2.7 * airtemperature), center2)
        End If


        handPW.draw(e.Graphics)
    End Sub

End Class
