' Drives a dashboard of five dial gauges, with one large pair and three small dials, that redraw
' from live engine values held outside this class. The form loading builds each needle polygon
' once, then starts two background loops. One loop repaints the two large dials about every 65 ms,
' and the other repaints the three small dials about every 200 ms. Each loop only posts Invalidate
' calls to the UI thread, so all reading of values and drawing happens in the Paint handlers.
Imports System.Threading

Public Class running

    Public Event closedform()

    Dim handLoad As New cHands
    Dim telltale As New cHands
    Dim handRpm As New cHands
    Dim handVolts As New cHands
    Dim handAirTemp As New cHands
    Dim handCoolant As New cHands
    Dim center As New PointF(150, 150)
    Dim center2 As New PointF(100, 100)
    ''' <summary>
    ''' Keeps the executable's folder including its trailing separator, because InStrRev returns the
    ''' separator's position and Mid takes everything up to it.
    ''' </summary>
    Dim path As String = Mid(Application.ExecutablePath, 1, InStrRev(Application.ExecutablePath, IO.Path.DirectorySeparatorChar))
    ''' <summary>
    ''' The face textures load while the form is constructed, so a missing image file throws before
    ''' the form ever shows.
    ''' </summary>
    Dim revsface As New TextureBrush(New Bitmap(path & "/images/rpmface.jpg"))
    Dim rpmbezel As New TextureBrush(New Bitmap(path & "/images/largebezel.jpg"))
    Dim smallbezel As New TextureBrush(New Bitmap(path & "/images/smallbezel.jpg"))
    Dim voltsface As New TextureBrush(New Bitmap(path & "/images/voltsface.jpg"))
    Dim coolantface As New TextureBrush(New Bitmap(path & "/images/coolantface.jpg"))
    Dim airtempface As New TextureBrush(New Bitmap(path & "/images/airtempface.jpg"))
    Dim loadface As New TextureBrush(New Bitmap(path & "/images/loadface.jpg"))
    Dim t As System.Threading.Thread
    Dim t2 As System.Threading.Thread

    Private Sub running_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sixth point repeats the first to close the outline. The pivot sits at (150,150), which
        ' matches center. The tip is 120 px up at (150,30), the hand is 6 px wide, and a 30 px
        ' tail runs below the pivot.
        Dim clockpoints(5) As System.Drawing.Point

        clockpoints(0) = New System.Drawing.Point(147, 150 + 30)
        clockpoints(1) = New System.Drawing.Point(147, 150)
        clockpoints(2) = New System.Drawing.Point(150, 30)
        clockpoints(3) = New System.Drawing.Point(153, 150)
        clockpoints(4) = New System.Drawing.Point(153, 150 + 30)
        clockpoints(5) = New System.Drawing.Point(147, 150 + 30)

        Dim voltspoints(5) As System.Drawing.Point

        voltspoints(0) = New System.Drawing.Point(97, 100 + 30)
        voltspoints(1) = New System.Drawing.Point(97, 100)
        voltspoints(2) = New System.Drawing.Point(100, 30)
        voltspoints(3) = New System.Drawing.Point(103, 100)
        voltspoints(4) = New System.Drawing.Point(103, 100 + 30)
        voltspoints(5) = New System.Drawing.Point(97, 100 + 30)

        Dim telltalepoints(3) As System.Drawing.Point

        ' The telltale is an open, unfilled outline that starts 10 px from the pivot and stops 10
        ' px short of the main hand's tip.
        telltalepoints(0) = New System.Drawing.Point(147, 140)
        telltalepoints(1) = New System.Drawing.Point(150, 40)
        telltalepoints(2) = New System.Drawing.Point(153, 140)
        telltalepoints(3) = New System.Drawing.Point(147, 140)

        Dim coolantpoints(5) As System.Drawing.Point

        ' The small dials use the same shape scaled around (100,100), which matches center2 and
        ' the 200 px faces.
        coolantpoints(0) = New System.Drawing.Point(97, 100 + 30)
        coolantpoints(1) = New System.Drawing.Point(97, 100)
        coolantpoints(2) = New System.Drawing.Point(100, 30)
        coolantpoints(3) = New System.Drawing.Point(103, 100)
        coolantpoints(4) = New System.Drawing.Point(103, 100 + 30)
        coolantpoints(5) = New System.Drawing.Point(97, 100 + 30)

        Dim airtemppoints(5) As System.Drawing.Point

        airtemppoints(0) = New System.Drawing.Point(97, 100 + 30)
        airtemppoints(1) = New System.Drawing.Point(97, 100)
        airtemppoints(2) = New System.Drawing.Point(100, 30)
        airtemppoints(3) = New System.Drawing.Point(103, 100)
        airtemppoints(4) = New System.Drawing.Point(103, 100 + 30)
        airtemppoints(5) = New System.Drawing.Point(97, 100 + 30)

        handLoad.Path.AddLines(clockpoints)
        handLoad.filled = True

        telltale.Path.AddLines(telltalepoints)
        telltale.filled = False

        handRpm.Path.AddLines(clockpoints)
        handRpm.filled = True

        handVolts.Path.AddLines(voltspoints)
        handVolts.filled = True

        handCoolant.Path.AddLines(coolantpoints)
        handCoolant.filled = True

        handAirTemp.Path.AddLines(airtemppoints)
        handAirTemp.filled = True

        ' The threads are background threads, so they do not keep the process alive once the form
        ' closes.
        t = New Thread(AddressOf Me.tracer)
        t.IsBackground = True
        t.Start()

        t2 = New Thread(AddressOf Me.tracer2)
        t2.IsBackground = True
        t2.Start()

    End Sub
    Sub tracer2()
        Try

            Dim airtempinvoker As New MethodInvoker(AddressOf UpdateAirTemp)
            Dim voltsinvoker As New MethodInvoker(AddressOf UpdateVolts)
            Dim coolantinvoker As New MethodInvoker(AddressOf UpdateCoolant)


            ' Once the form's handle is gone, BeginInvoke throws, and the empty Catch then ends
            ' this loop silently.
            Do

                Call Thread.Sleep(200)

                ' BeginInvoke only queues each repaint, so this thread never touches controls
                ' directly.
                Me.BeginInvoke(airtempinvoker)
                Me.BeginInvoke(voltsinvoker)
                Me.BeginInvoke(coolantinvoker)

            Loop

        Catch

        End Try
    End Sub
    Sub tracer()
        Try
            Dim rpminvoker As New MethodInvoker(AddressOf UpdateRPM)
            Dim loadinvoker As New MethodInvoker(AddressOf UpdateLoad)

            Do

                ' The shorter sleep gives the large dials a faster refresh than the 200 ms small
                ' dials.
                Call Thread.Sleep(65)

                Me.BeginInvoke(rpminvoker)
                Me.BeginInvoke(loadinvoker)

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
    Private Sub UpdateAirTemp()
        'Update real time display
        AirTempGauge.Invalidate()
    End Sub
    Private Sub UpdateVolts()
        'Update real time display
        Voltage.Invalidate()
    End Sub
    Private Sub UpdateCoolant()
        'Update real time display
        Duty.Invalidate()
    End Sub

    Private Sub drawLoadFace(ByVal g As System.Drawing.Graphics)
        ' The rings are drawn outermost first so each smaller ellipse covers the previous one.
        ' Every ellipse is centred on (150,150), for example 5 + 290/2 = 150.
        g.FillEllipse(rpmbezel, New Rectangle(5, 5, 290, 290))
        g.FillEllipse(Brushes.Black, New Rectangle(23, 23, 254, 254))
        g.FillEllipse(loadface, New Rectangle(26, 26, 248, 248))
        g.FillEllipse(Brushes.Black, New Rectangle(138, 138, 24, 24))
        g.FillEllipse(Brushes.Gainsboro, New Rectangle(140, 140, 20, 20))
    End Sub
    Private Sub drawRpmFace(ByVal g As System.Drawing.Graphics)
        g.FillEllipse(rpmbezel, New Rectangle(5, 5, 290, 290))
        g.FillEllipse(Brushes.Black, New Rectangle(23, 23, 254, 254))
        g.FillEllipse(revsface, New Rectangle(26, 26, 248, 248))
        g.FillEllipse(Brushes.Black, New Rectangle(138, 138, 24, 24))
        g.FillEllipse(Brushes.Gainsboro, New Rectangle(140, 140, 20, 20))
    End Sub
    Private Sub drawVoltsFace(ByVal g As System.Drawing.Graphics)
        ' Every ellipse here is centred on (100,100), for example 3 + 194/2 = 100.
        g.FillEllipse(smallbezel, New Rectangle(3, 3, 194, 194))
        g.FillEllipse(Brushes.Black, New Rectangle(20, 20, 160, 160))
        g.FillEllipse(voltsface, New Rectangle(23, 23, 154, 154))
        g.FillEllipse(Brushes.Black, New Rectangle(90, 90, 20, 20))
        g.FillEllipse(Brushes.Gainsboro, New Rectangle(92, 92, 16, 16))
    End Sub
    Private Sub drawAirTempFace(ByVal g As System.Drawing.Graphics)
        g.FillEllipse(smallbezel, New Rectangle(3, 3, 194, 194))
        g.FillEllipse(Brushes.Black, New Rectangle(20, 20, 160, 160))
        g.FillEllipse(airtempface, New Rectangle(23, 23, 154, 154))
        g.FillEllipse(Brushes.Black, New Rectangle(90, 90, 20, 20))
        g.FillEllipse(Brushes.Gainsboro, New Rectangle(92, 92, 16, 16))
    End Sub
    Private Sub drawCoolantFace(ByVal g As System.Drawing.Graphics)
        g.FillEllipse(smallbezel, New Rectangle(3, 3, 194, 194))
        g.FillEllipse(Brushes.Black, New Rectangle(20, 20, 160, 160))
        g.FillEllipse(coolantface, New Rectangle(23, 23, 154, 154))
        g.FillEllipse(Brushes.Black, New Rectangle(90, 90, 20, 20))
        g.FillEllipse(Brushes.Gainsboro, New Rectangle(92, 92, 16, 16))
    End Sub

    Private Sub clock_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles clock.Paint
        drawLoadFace(e.Graphics)

        ' page5(71) chooses the input, with zero reading map and any other value reading tps.
        If page5(71) = 0 Then


            ' Each branch scales map so the hand spans 135 to 405. At sea level map 100 gives 405.
            ' At 1 bar, map 100 gives 135 + 135 = 270. At 1.5 bar, map 150 gives 135 + 135 = 270.
            If page5(29) = 0 Then
                'sealevel
                handLoad.setAngle(CInt(135 + 2.7 * map), center)

            ElseIf page5(29) = 1 Then
                'pressure 1bar
                handLoad.setAngle(CInt(135 + 2.7 * 0.5 * map), center)

            Else
                'pressure 1.5bar
                handLoad.setAngle(CInt(135 + 0.9 * map), center)
            End If

        Else
            handLoad.setAngle(CInt(135 + 2.7 * tps), center)
        End If
        handLoad.draw(e.Graphics)


    End Sub
    Private Sub clock2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles clock2.Paint
        drawRpmFace(e.Graphics)
        ' The telltale is drawn before the live hand so the live needle stays on top.
        telltale.setAngle(CInt(135 + 2.7 * 0.5 * maxrevs / 50), center)
        telltale.draw(e.Graphics)
        ' The scale is 0.027 per rpm, so 5000 rpm gives 135 + 135 = 270 and 10000 rpm gives 405.
        handRpm.setAngle(CInt(135 + 2.7 * 0.5 * rpm / 50), center)
        handRpm.draw(e.Graphics)
    End Sub
    Private Sub Voltage_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Voltage.Paint
        drawVoltsFace(e.Graphics)

        Dim reqvolts As Double
        ' The scale starts at 9 volts, and anything lower pins at the start.
        reqvolts = (volts - 9.0)
        If reqvolts < 0 Then reqvolts = 0
        ' The dial starts at 292.5 and moves 16.875 per volt, so 13 V gives 292.5 + 4 × 16.875 =
        ' 360. At or below 9 V, CInt rounds 292.5 to even, giving 292.
        handVolts.setAngle(CInt(292.5 + reqvolts * 16.875), center2)

        handVolts.draw(e.Graphics)
    End Sub
    Private Sub Duty_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Duty.Paint
        drawCoolantFace(e.Graphics)
        ' Coolant is clamped to 135–405. Exactly 100 takes the last branch and gives 405, the same
        ' value the formula would give.
        If coolant < 0 Then
            handCoolant.setAngle(135, center2)
        ElseIf coolant < 100 Then
            handCoolant.setAngle(CInt(135 + 2.7 * coolant), center2)
        Else
            handCoolant.setAngle(405, center2)
        End If


        handCoolant.draw(e.Graphics)
    End Sub
    Private Sub AirTempGauge_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles AirTempGauge.Paint
        drawAirTempFace(e.Graphics)

        ' Negative temperatures pin the hand at the 135 start. Other values use 2.7 per unit, so
        ' 40 gives 243.
        If airtemperature < 0 Then
            handAirTemp.setAngle(135, center2)
        Else
            handAirTemp.setAngle(CInt(135 + 2.7 * airtemperature), center2)
        End If


        handAirTemp.draw(e.Graphics)
    End Sub

End Class
