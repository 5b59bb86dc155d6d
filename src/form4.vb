''' <summary>
''' Edits an 18-column by 14-row grid of values checked to the range 0 to 49, copying them between
''' the cell controls and page1, with the column and row axis labels derived from page5. Edits reach
''' page1 through senddataout from single-step keys, Enter, the save button and the adjust form, and
''' each path raises Write, writes1byte or Burn for the host to act on. A background thread calls
''' moveblob every 35 ms on the window thread; it moves a crosshair to positions interpolated from
''' rpm, rpmbin, loadbin and either tps or map, and can make the highlighted cell follow the live
''' cell or leave a trail. keysitex and keysitey name the highlighted cell that nearly every handler
''' reads and repaints. The spark13d and mapadjusts1 child forms open on demand, are tracked by
''' flags and are closed by closecode.
''' </summary>
Public Class form4
    Inherits System.Windows.Forms.Form


#Region " Events and fields "

    Public Event ClosedForm()
    Private WithEvents spark13dform As spark13d
    ''' <summary>
    ''' Burn is raised by the save button once page1 passes the range check, writes1byte from the
    ''' gosend worker thread after a single step, and Write after Enter or an adjust-form change.
    ''' </summary>
    Public Event Burn()
    Public Event writes1byte()
    Public Event Write()
    Private WithEvents mapadjustform As mapadjusts1

    ''' <summary>
    ''' Indexes 0 to 251 hold the grid as row * 18 + column, with row 0 drawn at the bottom. Cell
    ''' colour carries state: pink is idle, blue is the key cell, yellow is the drag selection and
    ''' dark red is the power trail.
    ''' </summary>
    Private Buttons(252) As sites
    Dim t As Threading.Thread
    Dim gui As Threading.Thread
    ''' <summary>
    ''' When True, moveblob moves the key cell to the live loadbin and rpmbin each tick.
    ''' </summary>
    Dim traceenable As Boolean = False
    ''' <summary>
    ''' When True, moveblob paints the previous key cell and the live cell dark red instead of
    ''' resetting them to pink.
    ''' </summary>
    Dim powerenable As Boolean = False
    Dim loadedpage As Boolean = False
    ''' <summary>
    ''' True while no gosend thread runs. PageUp and PageDown clear it to start one, and gosend sets
    ''' it again once a pass ends without resend being set.
    ''' </summary>
    Dim writtencheck As Boolean = True
    Dim resend As Boolean = False
    ''' <summary>
    ''' The key cell seen on the last moveblob tick. moveblob compares it with keysitex and keysitey
    ''' to detect a move and to repaint the cell that was left.
    ''' </summary>
    Dim prevkeysitex As Integer
    Dim prevkeysitey As Integer
    Dim entered As Boolean = False
    ''' <summary>
    ''' Row limits for the Down and Up arrow keys.
    ''' </summary>
    Dim minloadsite As Integer = (0)
    Dim maxloadsite As Integer = (13)
    ''' <summary>
    ''' Running extremes of the cell values. They start inverted so the first cell compared sets
    ''' both.
    ''' </summary>
    Dim min As Integer = 255
    Dim max As Integer = 0
    ''' <summary>
    ''' Marked True for each cell changed from the keyboard.
    ''' </summary>
    Dim changedsite(252) As Boolean
    Dim showingspark13d As Boolean = False

    ''' <summary>
    ''' Drag-selection state: dragging is set on mouse down, dragged once the selection has grown,
    ''' and dragsite and startdragsite are the current and starting cell indexes.
    ''' </summary>
    Dim dragging As Boolean = False
    Dim dragged As Boolean = False
    Dim dragsite As Integer
    Dim startdragsite As Integer
    ''' <summary>
    ''' Pixel offsets from the pressed cell to the edge of the current drag cell. They step by the
    ''' 42-pixel column pitch and the 22-pixel row pitch and reset on mouse up.
    ''' </summary>
    Dim rowctr As Integer = 0
    Dim colctr As Integer = 0
    Dim showingmapadjustform As Boolean = False


    ''' <summary>
    ''' Pieces of the crosshair. 0, 2, 5 and 7 are horizontal ticks at the left and right of the
    ''' live column, and 1, 3, 4 and 6 are vertical ticks above and below the live row.
    ''' </summary>
    Dim lines(8) As System.Windows.Forms.Panel
#End Region

#Region " My routines "

    ''' <summary>
    ''' Builds the cell grid and crosshair, loads axis labels and values, works out min and max, and
    ''' starts the tracer thread, which must come after the cells exist because moveblob indexes
    ''' them.
    ''' </summary>
    Private Sub form4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim j As Integer
        Dim k As Integer
        Dim iteration As Integer
        Dim ygap As Integer = -40

        For iteration = 0 To (18 * 14 - 1)
            changedsite(iteration) = False
            Buttons(iteration) = New sites()

            k = iteration Mod (18)
            ' The division is floating point, and the conversion to Integer rounds, so subtracting
            ' 0.49 makes it act as a floor: 35 / 18 - 0.49 = 1.45 gives row 1, while 36 / 18 -
            ' 0.49 = 1.51 gives row 2.
            j = (iteration / 18) - 0.49

            Buttons(iteration).Width = 40
            Buttons(iteration).Height = 20
            ' ygap is -40, so Top is 342 - 22 * row: row 0 sits at 342 and row 13 at 56, so higher
            ' rows appear higher up. Left is 84 + 42 * column, which leaves a 2-pixel gap after
            ' each 40-pixel cell.
            Buttons(iteration).Top = 302 - (j * (22)) - ygap
            Buttons(iteration).Left = 84 + (k * 42)
            Buttons(iteration).Tag = iteration
            Buttons(iteration).Text = "0"
            Buttons(iteration).MaxLength = 3
            Buttons(iteration).TextAlign = System.Windows.Forms.HorizontalAlignment.Center
            ' Tab order follows index order, from left to right along each row and then up to the
            ' next row.
            Buttons(iteration).TabIndex = iteration + 3

            ' All cells share these handlers, and each handler finds its cell by comparing the
            ' sender with the array.
            AddHandler Buttons(iteration).Click, AddressOf X_Click
            AddHandler Buttons(iteration).MouseDown, AddressOf pressdown
            AddHandler Buttons(iteration).MouseMove, AddressOf moveover
            AddHandler Buttons(iteration).MouseUp, AddressOf pressup
            Buttons(iteration).BorderStyle = BorderStyle.FixedSingle

        Next iteration

        ' Each cell is raised after being added so it draws over any designer controls in
        ' GroupBox1.
        GroupBox1.Controls.AddRange(Buttons)

        For iteration = 0 To (18 * 14 - 1)
            Buttons(iteration).BringToFront()
        Next iteration

        ' Initial crosshair ticks around cell 0. moveblob moves them on every tick.
        lines(0) = New System.Windows.Forms.Panel
        lines(0).BackColor = System.Drawing.Color.FromArgb(0, 0, 0)
        lines(0).Left = 79
        lines(0).Top = 350
        lines(0).Width = 5
        lines(0).Height = 3
        lines(1) = New System.Windows.Forms.Panel
        lines(1).BackColor = System.Drawing.Color.FromArgb(0, 0, 0)
        lines(1).Left = 103
        lines(1).Top = 337
        lines(1).Width = 3
        lines(1).Height = 5
        lines(2) = New System.Windows.Forms.Panel
        lines(2).BackColor = System.Drawing.Color.FromArgb(0, 0, 0)
        lines(2).Left = 124
        lines(2).Top = 350
        lines(2).Width = 5
        lines(2).Height = 3
        lines(3) = New System.Windows.Forms.Panel
        lines(3).BackColor = System.Drawing.Color.FromArgb(0, 0, 0)
        lines(3).Left = 103
        lines(3).Top = 362
        lines(3).Width = 3
        lines(3).Height = 5
        lines(4) = New System.Windows.Forms.Panel
        lines(4).BackColor = System.Drawing.Color.FromArgb(0, 0, 0)
        lines(4).Left = 104
        lines(4).Top = 362
        lines(4).Width = 1
        lines(4).Height = 7
        lines(5) = New System.Windows.Forms.Panel
        lines(5).BackColor = System.Drawing.Color.FromArgb(0, 0, 0)
        lines(5).Left = 124
        lines(5).Top = 351
        lines(5).Width = 7
        lines(5).Height = 1
        lines(6) = New System.Windows.Forms.Panel
        lines(6).BackColor = System.Drawing.Color.FromArgb(0, 0, 0)
        lines(6).Left = 104
        lines(6).Top = 335
        lines(6).Width = 1
        lines(6).Height = 7
        lines(7) = New System.Windows.Forms.Panel
        lines(7).BackColor = System.Drawing.Color.FromArgb(0, 0, 0)
        lines(7).Left = 77
        lines(7).Top = 351
        lines(7).Width = 7
        lines(7).Height = 1

        GroupBox1.Controls.AddRange(lines)
        lines(0).BringToFront()
        lines(1).BringToFront()
        lines(2).BringToFront()
        lines(3).BringToFront()
        lines(4).BringToFront()
        lines(5).BringToFront()
        lines(6).BringToFront()
        lines(7).BringToFront()
        ' Panel3 to Panel5 are the markers that moveblob positions by the live column and row.
        Me.Panel3.Visible = True
        Me.Panel4.Visible = True
        Me.Panel5.Visible = True

        ' The axis labels come first, and the cells then take their values from page1.
        copyaxissitesin()
        copydatain()

        ' A cell that is not a number makes CInt throw here, which Load does not catch.
        For iteration = 0 To (18 * 14) - 1
            If CInt(Buttons(iteration).Text) > max Then max = CInt(Buttons(iteration).Text)
            If CInt(Buttons(iteration).Text) < min Then min = CInt(Buttons(iteration).Text)
        Next iteration

        ' Paints the idle colours and the blue key cell. A failure here is ignored so loading goes
        ' on.
        Try
            CheckColours()
        Catch
        End Try


        ' Under partialaccess, the 3D view and the tracking and power toggles are disabled, and
        ' Panel6 takes the form's back colour and is raised over the region it is sized to, hiding
        ' what lies beneath. The Right arrow handler limits the column to 2 under the same flag.
        If partialaccess Then
            Me.Button1.Enabled = False
            Me.CheckBox1.Enabled = False
            Me.CheckBox2.Enabled = False
            Me.Panel6.BackColor = Me.BackColor
            Me.Panel6.Left = 216
            Me.Panel6.Top = 55
            Me.Panel6.Width = 634
            Me.Panel6.Height = 313
            Me.Panel6.BringToFront()
        End If

        ' As a background thread, it does not keep the process alive after the windows close.
        t = New Threading.Thread(AddressOf tracer)
        t.IsBackground = True
        t.Start()

        loadedpage = True
    End Sub

    ''' <summary>
    ''' Closes whichever child forms the flags say are open, clears the flags and then tells the
    ''' host through ClosedForm.
    ''' </summary>
    Public Sub closecode()
        If showingspark13d Then
            spark13dform.Close()
            showingspark13d = False
        End If
        If showingmapadjustform Then
            mapadjustform.Close()
            showingmapadjustform = False
        End If
        RaiseEvent ClosedForm()

    End Sub
#End Region

#Region " Map Adjust Routines "

    ''' <summary>
    ''' Starts a drag selection at the pressed cell, which becomes both the anchor and the current
    ''' corner and is painted yellow.
    ''' </summary>
    Public Sub pressdown(ByVal Sender As Object, ByVal E As MouseEventArgs)

        Dim iteration As Integer
        For iteration = 0 To 251
            ' Matches by reference, and the first match ends the search.
            If Sender Is Buttons(iteration) Then
                dragsite = iteration
                startdragsite = iteration
                Buttons(iteration).BackColor = (System.Drawing.Color.Yellow)
                Buttons(iteration).ForeColor = (System.Drawing.Color.Black)
                Exit For
            End If
        Next iteration
        ' Set even if no cell matched, so moveover starts tracking on the next move.
        dragging = True
    End Sub

    ''' <summary>
    ''' Grows or shrinks a rectangular yellow selection one cell at a time as the pointer crosses a
    ''' cell edge. The Windows Forms mouse capture keeps e.X and e.Y relative to the cell that was
    ''' pressed.
    ''' </summary>
    Public Sub moveover(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim x As Integer
        Dim y As Integer
        If dragging Then

            ' rowctr and colctr shift the edge tests so they refer to the current drag cell rather
            ' than the pressed one: with rowctr 42, the next step right needs x > 82.
            x = e.X
            y = e.Y

            Dim iteration As Integer

            ' Moving right paints the next column yellow across every row between the anchor row
            ' and the current row. Only one of the two loops below does work unless the rows are
            ' equal, because a For with a negative bound runs zero times.
            If x > (40 + rowctr) And (dragsite Mod (18)) < 17 Then
                'then move right!

                For iteration = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                    ' Steps down 18 per row from the current row toward the anchor row.
                    Buttons(dragsite + 1 - (18 * iteration)).BackColor = (System.Drawing.Color.Yellow)
                Next

                For iteration = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                    Buttons(dragsite + 1 + (18 * iteration)).BackColor = (System.Drawing.Color.Yellow)
                Next

                Buttons(dragsite + 1).BackColor = (System.Drawing.Color.Yellow)
                dragged = True
                dragsite = dragsite + 1
                rowctr = rowctr + 42

                ' If the new column is still at or left of the anchor column, the drag is moving
                ' back toward the anchor, so the column just left is reset to pink.
                If (dragsite Mod (18)) <= (startdragsite Mod (18)) Then
                    ' reset old ones to salmon pink

                    For iteration = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                        Buttons(dragsite - 1 - (18 * iteration)).BackColor = (System.Drawing.Color.FromArgb(255, 150, 150))
                    Next

                    For iteration = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                        Buttons(dragsite - 1 + (18 * iteration)).BackColor = (System.Drawing.Color.FromArgb(255, 150, 150))
                    Next
                End If
            ElseIf x < (-9 + rowctr) And (dragsite Mod (18)) > 0 Then
                'then move left
                For iteration = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                    ' Moving left mirrors the right-hand case, painting the column at dragsite - 1
                    ' across the spanned rows.
                    Buttons(dragsite - 1 - (18 * iteration)).BackColor = (System.Drawing.Color.Yellow)
                Next

                For iteration = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                    Buttons(dragsite - 1 + (18 * iteration)).BackColor = (System.Drawing.Color.Yellow)
                Next

                Buttons(dragsite - 1).BackColor = (System.Drawing.Color.Yellow)
                dragged = True
                dragsite = dragsite - 1
                rowctr = rowctr - 42

                ' Reached when the new column is still at or right of the anchor, so the pointer
                ' is moving back toward it and the column just left turns pink.
                If (dragsite Mod (18)) >= (startdragsite Mod (18)) Then

                    For iteration = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                        Buttons(dragsite + 1 - (18 * iteration)).BackColor = (System.Drawing.Color.FromArgb(255, 150, 150))
                    Next

                    For iteration = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                        Buttons(dragsite + 1 + (18 * iteration)).BackColor = (System.Drawing.Color.FromArgb(255, 150, 150))
                    Next
                End If

            End If

            ' A y above the cell means moving up a row, which is +18 in index because row 0 is at
            ' the bottom. colctr falls by 22, so the next upward step needs y < -27.
            If y < -5 + colctr And CInt((dragsite / 18) - 0.49) < 13 Then

                For iteration = 0 To (dragsite Mod (18)) - (startdragsite Mod (18))
                    Buttons(dragsite + 18 - iteration).BackColor = (System.Drawing.Color.Yellow)
                Next iteration

                For iteration = 0 To (startdragsite Mod (18)) - (dragsite Mod (18))
                    Buttons(dragsite + 18 + iteration).BackColor = (System.Drawing.Color.Yellow)
                Next iteration
                dragged = True
                dragsite = dragsite + 18
                colctr = colctr - 22

                ' When the new row is still at or below the anchor row, the row just left is
                ' cleared.
                If CInt((dragsite / 18) - 0.49) <= CInt((startdragsite / 18) - 0.49) Then
                    'off the original starring strip. reset!
                    For iteration = 0 To (dragsite Mod (18)) - (startdragsite Mod (18))
                        Buttons(dragsite - 18 - iteration).BackColor = (System.Drawing.Color.FromArgb(255, 150, 150))
                    Next iteration

                    For iteration = 0 To (startdragsite Mod (18)) - (dragsite Mod (18))
                        Buttons(dragsite - 18 + iteration).BackColor = (System.Drawing.Color.FromArgb(255, 150, 150))
                    Next iteration
                End If
            ElseIf y > 19 + colctr And CInt((dragsite / 18) - 0.49) > 0 Then

                ' Moving down paints the row below (-18) across the columns between the anchor
                ' column and the current column.
                For iteration = 0 To (dragsite Mod (18)) - (startdragsite Mod (18))
                    Buttons(dragsite - 18 - iteration).BackColor = (System.Drawing.Color.Yellow)
                Next iteration

                For iteration = 0 To (startdragsite Mod (18)) - (dragsite Mod (18))
                    Buttons(dragsite - 18 + iteration).BackColor = (System.Drawing.Color.Yellow)
                Next iteration
                dragged = True
                dragsite = dragsite - 18
                colctr = colctr + 22
                ' When the new row is still at or above the anchor row, the row just above is
                ' cleared.
                If CInt((dragsite / 18) - 0.49) >= CInt((startdragsite / 18) - 0.49) Then
                    'off the original starring strip. reset!
                    For iteration = 0 To (dragsite Mod (18)) - (startdragsite Mod (18))
                        Buttons(dragsite + 18 - iteration).BackColor = (System.Drawing.Color.FromArgb(255, 150, 150))
                    Next iteration

                    For iteration = 0 To (startdragsite Mod (18)) - (dragsite Mod (18))
                        Buttons(dragsite + 18 + iteration).BackColor = (System.Drawing.Color.FromArgb(255, 150, 150))
                    Next iteration
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' On release after a real drag, resets the edge offsets and opens or raises the adjust form
    ''' that acts on the yellow cells. Focus then returns to the key cell in either case.
    ''' </summary>
    Public Sub pressup(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If dragged Then
            rowctr = 0
            colctr = 0
            dragging = False
            ' The form is shown as a sibling MDI child, not as a child of this form.
            If Not (showingmapadjustform) Then
                mapadjustform = New mapadjusts1
                mapadjustform.MdiParent = Me.MdiParent
                mapadjustform.Show()
                showingmapadjustform = True
            Else
                mapadjustform.BringToFront()
            End If
        End If

        ' A plain click with no drag still ends here, so focus goes back to the key cell rather
        ' than the clicked one.
        Buttons((keysitey * 18) + keysitex).Focus()
        Buttons((keysitey * 18) + keysitex).SelectAll()
    End Sub

    ''' <summary>
    ''' Closing the adjust form ends the selection: every cell goes pink, including the blue key
    ''' cell, until the next moveblob tick repaints it.
    ''' </summary>
    Private Sub closedmapadjust() Handles mapadjustform.closedform
        showingmapadjustform = False
        Dim iteration As Integer
        For iteration = 0 To 251
            Buttons(iteration).BackColor = (System.Drawing.Color.FromArgb(255, 150, 150))
        Next iteration
        dragged = False
    End Sub

    ''' <summary>
    ''' Applies func to each yellow cell: 0 sets it to val, 1 adds val capped at 49 and 2 subtracts
    ''' val with a floor at 0. For example, 45 plus 10 gives 55, which is not below 50, so the cell
    ''' gets 49.
    ''' </summary>
    Private Sub changevalmapadjust(ByVal func As Integer, ByVal val As Integer) Handles mapadjustform.changeval
        Dim iteration As Integer
        Try
        For iteration = 0 To 251
            ' The selection is held only in BackColor. Color.Equals also compares whether a colour
            ' is named, so only Color.Yellow matches here, not an ARGB yellow.
            If Buttons(iteration).BackColor.Equals(System.Drawing.Color.Yellow) Then
                If func = 0 Then
                    Buttons(iteration).Text = CStr(val)
                ElseIf func = 1 Then
                    If CDbl(Buttons(iteration).Text) + val < 50 Then
                        Buttons(iteration).Text = CStr(CDbl(Buttons(iteration).Text) + val)
                    Else : Buttons(iteration).Text = CStr(49)
                    End If
                ElseIf func = 2 Then
                    If CDbl(Buttons(iteration).Text) - val > -1 Then
                        Buttons(iteration).Text = CStr(CDbl(Buttons(iteration).Text) - val)
                    Else : Buttons(iteration).Text = CStr(0)
                    End If

                End If
            End If
        Next
        ' Reached only when every yellow cell parsed; the copy to page1 and the Write event follow
        ' the whole batch.
        senddataout()
        RaiseEvent Write()
        If showingspark13d Then spark13dform.update3d()
        Catch ex As Exception
            ' A cell that is not a number, a blank one included, stops the adjustment.
            MessageBox.Show("Ignition advance must be 0 - 49 degrees", "Check value...", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

#End Region

#Region " Move marker with cursor "

    ''' <summary>
    ''' Polls forever on its own thread and hands each update to the window thread through Invoke,
    ''' which blocks until moveblob finishes. Any exception, such as Invoke failing once the form is
    ''' gone, ends the loop.
    ''' </summary>
    Public Sub tracer()
        Try
            Dim dlg As New System.Windows.Forms.MethodInvoker(AddressOf moveblob)
            Do While True
                ' At 35 ms between ticks, the marker updates about 28 times a second.
                Threading.Thread.Sleep(35)
                Me.Invoke(dlg)
            Loop
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Moves the crosshair to the live operating point, then updates the trail, tracking and
    ''' key-cell colours. It runs only on the window thread through tracer.
    ''' </summary>
    Private Sub moveblob()

        Dim liney As Integer
        ' 82 is 2 pixels left of column 0, so Panel3 frames the live cell. The row position 340 -
        ' 22 * loadbin is likewise 2 pixels above the cell Top.
        Dim linex As Integer = 82 + (rpmbin * 42)
        Dim labely As Integer = (340 - loadbin * 22)
        Me.Panel3.SetBounds(linex, labely, Me.Panel3.Width, Me.Panel3.Height)
        Me.Panel4.SetBounds(linex - 80, 2, 44, 24)
        Me.Panel5.SetBounds(2, labely - 52, 32, 24)

        ' Vertical ticks: 103 is the centre of column 0, and 817 = 103 + 17 * 42 pins the last
        ' column to its centre, because there is no next breakpoint to interpolate to.
        If (rpmbin = 17) Then
            linex = 817
        ElseIf ((rpm / 50 < page5(141))) Then
            linex = 103
        Else
            ' Interpolates between page5(141 + rpmbin) and the next breakpoint in units of rpm /
            ' 50. With rpmbin 2, breakpoints 20 and 30 and rpm 1250, the fraction is (25 - 20) /
            ' 10 = 0.5, so linex = 103 + 84 + 21 = 208.
            linex = 103 + (42 * rpmbin) + (42 * (((rpm / 50) - page5(141 + rpmbin)) / (page5(142 + rpmbin) - page5(141 + rpmbin))))
        End If

        ' Row offsets of 22 per loadbin keep the ticks just above and below the live row.
        lines(1).SetBounds(linex, (337 - (loadbin * 22)), 3, 5)
        lines(3).SetBounds(linex, (362 - (loadbin * 22)), 3, 5)
        lines(6).SetBounds(linex + 1, (335 - (loadbin * 22)), 1, 7)
        lines(4).SetBounds(linex + 1, (362 - (loadbin * 22)), 1, 7)


        ' A nonzero page5(71) selects tps against the raw page5(2..15) breakpoints. Otherwise map
        ' is compared against breakpoints scaled by the factor page5(29) selects, the same factors
        ' copyaxissitesin uses for the kPa labels. Any page5(29) other than 0 or 1 uses the 1.2301
        ' scale.
        If page5(71) <> 0 Then
            If tps < page5(2) Then
                liney = 350
            ElseIf ((tps > page5(15)) Or (loadbin = 13)) Then
                liney = 64
            Else
                ' 350 is the tick position for row 0, and 64 = 350 - 13 * 22 for row 13. The
                ' fraction of the way to the next breakpoint moves the tick up within the row:
                ' half way through loadbin 3 gives 350 - 66 - 11 = 273.
                liney = (350 - (22 * loadbin) - (22 * ((tps - page5(2 + loadbin)) / (page5(3 + loadbin) - page5(2 + loadbin)))))
            End If
        ElseIf page5(29) = 0 Then
            ' Below the first breakpoint, the tick clamps to row 0. Above the last, or on the top
            ' row, it clamps to row 13.
            If (map < ((0.41 * page5(2)) - 1.0165)) Then
                liney = 350
            ElseIf ((map > ((0.41 * page5(15)) - 1.0165)) Or (loadbin = 13)) Then
                liney = 64
            Else
                liney = (350 - (22 * loadbin) - (22 * ((map - ((0.41 * page5(2 + loadbin)) - 1.0165)) / ((0.41 * page5(3 + loadbin) - 1.0165) - ((0.41 * page5(2 + loadbin)) - 1.0165)))))
            End If
        ElseIf page5(29) = 1 Then
            If (map < ((0.8201 * page5(2)) - 2.033)) Then
                liney = 350
            ElseIf ((map > ((0.8201 * page5(15)) - 2.033)) Or (loadbin = 13)) Then
                liney = 64
            Else
                liney = (350 - (22 * loadbin) - (22 * ((map - ((0.8201 * page5(2 + loadbin)) - 2.033)) / ((0.8201 * page5(3 + loadbin) - 2.033) - ((0.8201 * page5(2 + loadbin)) - 2.033)))))
            End If
        ElseIf (map < ((1.2301 * page5(2)) - 3.0495)) Then
            liney = 350
        ElseIf ((map > ((1.2301 * page5(15)) - 3.0495)) Or (loadbin = 13)) Then
            liney = 64
        Else
            liney = (350 - (22 * loadbin) - (22 * ((map - ((1.2301 * page5(2 + loadbin)) - 3.0495)) / ((1.2301 * page5(3 + loadbin) - 3.0495) - ((1.2301 * page5(2 + loadbin)) - 3.0495)))))
        End If

        ' Horizontal ticks sit just outside the left and right edges of the live column at height
        ' liney.
        lines(0).SetBounds(79 + (rpmbin * 42), liney, 5, 3)
        lines(2).SetBounds(124 + (rpmbin * 42), liney, 5, 3)
        lines(7).SetBounds(77 + (rpmbin * 42), liney + 1, 7, 1)
        lines(5).SetBounds(124 + (rpmbin * 42), liney + 1, 7, 1)


        ' Yellow cells are never recoloured here, so the selection survives the ticks.
        If powerenable = False Then

            If Buttons((prevkeysitey * 18) + prevkeysitex).BackColor.Equals(System.Drawing.Color.Yellow) = False Then
                Buttons((prevkeysitey * 18) + prevkeysitex).BackColor = (System.Drawing.Color.FromArgb(255, 150, 150))
                Buttons((prevkeysitey * 18) + prevkeysitex).ForeColor = (System.Drawing.Color.Black)
            End If

        Else

            ' With the power trail on, the cell the key left stays dark red instead of returning
            ' to pink.
            If Buttons((prevkeysitey * 18) + prevkeysitex).BackColor.Equals(System.Drawing.Color.Yellow) = False Then
                Buttons((prevkeysitey * 18) + prevkeysitex).BackColor = (System.Drawing.Color.FromArgb(155, 50, 50))
                Buttons((prevkeysitey * 18) + prevkeysitex).ForeColor = (System.Drawing.Color.Black)
            End If

            ' The live cell is marked even when it is not the key cell, so the trail also shows
            ' where the engine has been while tracking is off.
            If Buttons((loadbin * 18) + rpmbin).BackColor.Equals(System.Drawing.Color.Yellow) = False Then
                Buttons((loadbin * 18) + rpmbin).BackColor = (System.Drawing.Color.FromArgb(155, 50, 50))
            End If
        End If

        ' Tracking moves the key cell to the live cell. Its previous cell was already recoloured
        ' above.
        If traceenable Then
            keysitey = loadbin
            keysitex = rpmbin
        End If

        ' A change of key cell arms entered so focus can follow it below.
        If (prevkeysitey <> keysitey) Or (prevkeysitex <> keysitex) Then entered = True
        prevkeysitey = keysitey
        prevkeysitex = keysitex

        If Buttons((keysitey * 18) + keysitex).BackColor.Equals(System.Drawing.Color.Yellow) = False Then
            Buttons((keysitey * 18) + keysitex).BackColor = (System.Drawing.Color.Blue)
            Buttons((keysitey * 18) + keysitex).ForeColor = (System.Drawing.Color.White)
        End If

        ' Focus moves only while the form or one of its cells has focus, so ticks don't pull focus
        ' from other windows.
        If entered And Me.ContainsFocus Then
            Buttons((keysitey * 18) + keysitex).Focus()
            Buttons((keysitey * 18) + keysitex).SelectAll()
            entered = False
        End If

    End Sub

    ''' <summary>
    ''' Entering the form arms entered, so the next tick focuses the key cell.
    ''' </summary>
    Private Sub form4_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        entered = True
    End Sub

    ''' <summary>
    ''' Makes the clicked cell the key cell, unless the mouse action was a drag.
    ''' </summary>
    Public Sub X_Click(ByVal Sender As Object, ByVal E As EventArgs)

        Dim iteration As Integer

        ' dragged stays True until the adjust form closes, so clicks do not move the key cell
        ' while a selection is live.
        If Not dragged Then
            For iteration = 0 To 251
                If Sender Is Buttons(iteration) Then

                    Buttons((keysitey * 18) + keysitex).BackColor = (System.Drawing.Color.FromArgb(255, 150, 150))
                    Buttons((keysitey * 18) + keysitex).ForeColor = (System.Drawing.Color.Black)

                    keysitex = iteration Mod (18)  '  sites in axis.
                    ' Same floor-by-rounding as in Load: index 40 gives 40 / 18 - 0.49 = 1.73, so
                    ' row 2.
                    keysitey = (iteration / 18) - 0.49

                    ' Setting prev equal stops moveblob from seeing a move, so entered is armed
                    ' directly instead.
                    prevkeysitex = keysitex
                    prevkeysitey = keysitey

                    entered = True

                    Buttons((keysitey * 18) + keysitex).BackColor = (System.Drawing.Color.Blue)
                    Buttons((keysitey * 18) + keysitex).ForeColor = (System.Drawing.Color.White)

                    Buttons((keysitey * 18) + keysitex).SelectAll()
                    Exit For
                End If
            Next iteration
        End If

    End Sub

    ''' <summary>
    ''' S or s saves through the save button. Any other character except digits and backspace is
    ''' discarded, so typed cells hold only unsigned whole numbers.
    ''' </summary>
    Private Sub catchkeys2(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = "s" Or e.KeyChar = "S" Then

            ' Passes the KeyPressEventArgs as the EventArgs, which Button1456_Click does not read.
            Button1456_Click(Button1456, e)
            e.Handled = True

        ElseIf Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = ControlChars.Back) Then
            ' Handled keeps the character out of the cell that has focus.
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Runs on its own thread, so the cells and the 3D view are read and drawn on the window
    ''' thread through Invoke. A step made while the byte goes out sets resend, and the loop sends
    ''' again; the window thread reopens the gate, so no step falls between.
    ''' </summary>
    Private Sub gosend()
        Try
            Do
                Me.Invoke(New MethodInvoker(AddressOf senddataout))
                ' RaiseEvent runs its handlers on this worker thread, not on the window thread.
                RaiseEvent writes1byte()
                Me.Invoke(New MethodInvoker(Sub()
                                                If showingspark13d Then spark13dform.update3d()
                                                writtencheck = Not resend
                                                resend = False
                                            End Sub))
            Loop Until writtencheck
        Catch
            ' A cell that is not a number stops this send; the next step tries again.
            writtencheck = True
        End Try
    End Sub

    ''' <summary>
    ''' Enter validates and sends the whole grid. PageUp and PageDown step the key cell by one and
    ''' send it through gosend. The arrow keys move the key cell after restoring it from page1 if it
    ''' is out of range.
    ''' </summary>
    Public Sub catchkeys(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then

            Try
                ' min and max are rebuilt from scratch on each Enter.
                max = 0
                min = 255
                changedsite(keysitex + (18 * keysitey)) = True
                Dim iteration As Integer
                For iteration = 0 To (18 * 14) - 1
                    ' A blank cell takes back its page1 value, so a cleared cell does not count as
                    ' an error.
                    If (Buttons(iteration).Text = "") Then
                        Buttons(iteration).Text = CStr(page1(iteration))
                    End If
                    If CDbl(Buttons(iteration).Text) > max Then
                        max = CInt(Buttons(iteration).Text)
                    ElseIf CDbl(Buttons(iteration).Text) < min Then
                        min = CInt(Buttons(iteration).Text)
                    End If
                    ' The first cell out of range is restored from page1 and stops the pass before
                    ' senddataout, so page1 keeps its old values for every cell.
                    If (CDbl(Buttons(iteration).Text) > 49 Or CDbl(Buttons(iteration).Text) < 0) Then
                        Buttons(iteration).Text = CStr(page1(iteration))
                        Throw New ArgumentException("Exception")
                    End If

                Next iteration
                ' Reached only when all 252 cells parsed and were in range.
                senddataout()

                RaiseEvent Write()
                CheckColours()
                If (showingspark13d) Then spark13dform.update3d()

            Catch ex As Exception
                MessageBox.Show("Ignition advance must be 0 - 49 degrees", "Check value...", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try

        ElseIf e.KeyCode = Keys.PageUp Then
            Try
                ' The step only happens below 49, so the value can never go above 49. PageDown
                ' likewise stops at 0.
                If (CDbl(Buttons((keysitey * 18) + keysitex).Text) < 49) Then

                    Buttons((keysitey * 18) + keysitex).Text = CStr((CDbl(Buttons((keysitey * 18) + keysitex).Text)) + 1)
                    changedsite(keysitex + (18 * keysitey)) = True

                    ' Only max can change on an increase, so min is left as it is.
                    If (CDbl(Buttons((keysitey * 18) + keysitex).Text) > max) Then
                        max = CInt(Buttons((keysitey * 18) + keysitex).Text)
                    End If

                    ' writtencheck is False while a gosend thread runs, so a key repeat does not
                    ' start a second thread. It sets resend instead, and gosend sends again.
                    If writtencheck Then
                        writtencheck = False
                        gui = New Threading.Thread(AddressOf gosend)
                        gui.IsBackground = True
                        gui.Start()
                        'this will allow the sending threas and enttering code to run in paralell
                    Else
                        resend = True
                    End If

                End If
                Buttons((keysitey * 18) + keysitex).SelectAll()
            Catch
            End Try
        ElseIf e.KeyCode = Keys.PageDown Then
            Try
                ' A cell that is not a number makes CDbl throw, and the step is silently skipped.
                If (CDbl(Buttons((keysitey * 18) + keysitex).Text) > 0) Then

                    Buttons((keysitey * 18) + keysitex).Text = CStr((CDbl(Buttons((keysitey * 18) + keysitex).Text)) - 1)
                    changedsite(keysitex + (18 * keysitey)) = True


                    If (CDbl(Buttons((keysitey * 18) + keysitex).Text) < min) Then
                        min = CInt(Buttons((keysitey * 18) + keysitex).Text)
                    End If

                    If writtencheck Then
                        writtencheck = False
                        gui = New Threading.Thread(AddressOf gosend)
                        gui.IsBackground = True
                        gui.Start()
                    Else
                        resend = True
                    End If

                End If
                Buttons((keysitey * 18) + keysitex).SelectAll()
            Catch ex As Exception
            End Try
        ElseIf e.KeyCode = Keys.Right Then
            Try
                Dim Siteslimit As Integer
                ' Under partialaccess, the Right key stops at column 2.
                If partialaccess = True Then
                    Siteslimit = 2
                Else : Siteslimit = 17
                End If

                If keysitex < (Siteslimit) Then
                    ' Before leaving, a value out of range is replaced with the page1 value. Text
                    ' that is not a number throws first, and the catch restores the cell, which is
                    ' still the key cell because keysitex has not yet changed.
                    If CDbl(Buttons((keysitey * 18) + keysitex).Text) > 49 Or CDbl(Buttons((keysitey * 18) + keysitex).Text) < 0 Then
                        Buttons((keysitey * 18) + keysitex).Text = CStr(page1((keysitey * 18) + keysitex))
                    End If
                    Buttons((keysitey * 18) + keysitex).BackColor = (System.Drawing.Color.FromArgb(255, 150, 150))
                    Buttons((keysitey * 18) + keysitex).ForeColor = (System.Drawing.Color.Black)
                    keysitex = keysitex + 1
                    ' prev follows the move so moveblob does not treat it as a new one; entered is
                    ' armed directly.
                    prevkeysitex = keysitex
                    entered = True
                    Buttons((keysitey * 18) + keysitex).BackColor = (System.Drawing.Color.Blue)
                    Buttons((keysitey * 18) + keysitex).ForeColor = (System.Drawing.Color.White)
                End If
                Buttons((keysitey * 18) + keysitex).Focus()
                Buttons((keysitey * 18) + keysitex).SelectAll()
            Catch ex As Exception
                ' Restores the key cell's page1 value when its text would not parse.
                Buttons((keysitey * 18) + keysitex).Text = CStr(page1((keysitey * 18) + keysitex))
            End Try
        ElseIf e.KeyCode = Keys.Left Then
            Try
                If keysitex > 0 Then
                    If CDbl(Buttons((keysitey * 18) + keysitex).Text) > 49 Or CDbl(Buttons((keysitey * 18) + keysitex).Text) < 0 Then
                        Buttons((keysitey * 18) + keysitex).Text = CStr(page1((keysitey * 18) + keysitex))
                    End If
                    Buttons((keysitey * 18) + keysitex).BackColor = (System.Drawing.Color.FromArgb(255, 150, 150))
                    Buttons((keysitey * 18) + keysitex).ForeColor = (System.Drawing.Color.Black)
                    keysitex = keysitex - 1
                    prevkeysitex = keysitex
                    entered = True
                    Buttons((keysitey * 18) + keysitex).BackColor = (System.Drawing.Color.Blue)
                    Buttons((keysitey * 18) + keysitex).ForeColor = (System.Drawing.Color.White)
                    Buttons((keysitey * 18) + keysitex).Focus()
                End If
                Buttons((keysitey * 18) + keysitex).SelectAll()
            Catch ex As Exception
                Buttons((keysitey * 18) + keysitex).Text = CStr(page1((keysitey * 18) + keysitex))
            End Try
        ElseIf e.KeyCode = Keys.Up Then
            Try
                ' Up raises the row index, which moves the key cell up the screen, to at most
                ' maxloadsite.
                If (keysitey < maxloadsite) Then
                    If CDbl(Buttons((keysitey * 18) + keysitex).Text) > 49 Or CDbl(Buttons((keysitey * 18) + keysitex).Text) < 0 Then
                        Buttons((keysitey * 18) + keysitex).Text = CStr(page1((keysitey * 18) + keysitex))
                    End If
                    Buttons((keysitey * 18) + keysitex).BackColor = (System.Drawing.Color.FromArgb(255, 150, 150))
                    Buttons((keysitey * 18) + keysitex).ForeColor = (System.Drawing.Color.Black)
                    keysitey = keysitey + 1
                    prevkeysitey = keysitey
                    entered = True
                    Buttons((keysitey * 18) + keysitex).BackColor = (System.Drawing.Color.Blue)

                    Buttons((keysitey * 18) + keysitex).ForeColor = (System.Drawing.Color.White)
                    Buttons((keysitey * 18) + keysitex).Focus()

                End If
                Buttons((keysitey * 18) + keysitex).SelectAll()
            Catch ex As Exception
                Buttons((keysitey * 18) + keysitex).Text = CStr(page1((keysitey * 18) + keysitex))
            End Try
        ElseIf e.KeyCode = Keys.Down Then
            Try
                ' Down stops at minloadsite, which is row 0.
                If (keysitey > minloadsite) Then
                    If CDbl(Buttons((keysitey * 18) + keysitex).Text) > 49 Or CDbl(Buttons((keysitey * 18) + keysitex).Text) < 0 Then
                        Buttons((keysitey * 18) + keysitex).Text = CStr(page1((keysitey * 18) + keysitex))
                    End If
                    Buttons((keysitey * 18) + keysitex).BackColor = (System.Drawing.Color.FromArgb(255, 150, 150))
                    Buttons((keysitey * 18) + keysitex).ForeColor = (System.Drawing.Color.Black)
                    keysitey = keysitey - 1
                    prevkeysitey = keysitey
                    entered = True
                    Buttons((keysitey * 18) + keysitex).BackColor = (System.Drawing.Color.Blue)
                    Buttons((keysitey * 18) + keysitex).ForeColor = (System.Drawing.Color.White)
                    Buttons((keysitey * 18) + keysitex).Focus()
                    Buttons((keysitey * 18) + keysitex).SelectionStart = 1
                End If
                Buttons((keysitey * 18) + keysitex).SelectAll()
            Catch ex As Exception
                Buttons((keysitey * 18) + keysitex).Text = CStr(page1((keysitey * 18) + keysitex))
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Checks all cells, copies them into page1, checks page1 again and raises Burn. The first
    ''' failure restores that cell, shows the message and stops, so Burn is never raised for a grid
    ''' out of range.
    ''' </summary>
    Private Sub Button1456_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1456.Click
        Try
            Dim iteration As Integer = 0
            For iteration = 0 To (18 * 14) - 1
                ' Text that is not a number makes CDbl throw, which shows the same message without
                ' any cell being restored.
                If (CDbl(Buttons(iteration).Text) > 49 Or CDbl(Buttons(iteration).Text) < 0) Then
                    Buttons(iteration).Text = CStr(page1(iteration))
                    Throw New ArgumentException("Exception")
                End If
            Next iteration
            ' After this copy, a cell holding a fractional number reaches page1 as a CInt-rounded
            ' value, and the next loop checks those values.
            senddataout()
            For iteration = 0 To (18 * 14) - 1
                ' A failure here leaves page1 already changed for the earlier cells, but Burn is
                ' not raised.
                If (page1(iteration) > 49 Or page1(iteration) < 0) Then
                    Buttons(iteration).Text = CStr(page1(iteration))
                    Throw New ArgumentException("Exception")
                End If
            Next iteration
            RaiseEvent Burn()
            If (showingspark13d) Then spark13dform.update3d()
            CheckColours()
        Catch ex As Exception
            MessageBox.Show("Ignition advance must be 0 - 49", "Check value...", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

        ' Runs after both success and failure, so the key cell keeps focus.
        Buttons((keysitey * 18) + keysitex).Focus()
    End Sub

    ''' <summary>
    ''' Fills the cells from page1 by the same row * 18 + column index.
    ''' </summary>
    Private Sub copydatain()
        Dim iteration As Integer
        For iteration = 0 To (18 * 14) - 1 'assuming site count is same on both tables

            Buttons(iteration).Text = CStr(page1(iteration))

        Next
    End Sub

    ''' <summary>
    ''' Copies the cells into page1 with CInt. A cell that is not a number throws to the caller, and
    ''' every caller shown catches it except gosend's Invoke path, which ends its own loop.
    ''' </summary>
    Private Sub senddataout()
        Dim iteration As Integer
        For iteration = 0 To (18 * 14) - 1
            page1(iteration) = CInt(Buttons(iteration).Text)
        Next
    End Sub

    ''' <summary>
    ''' Fills the column labels from page5(141..158) times 50, and the row labels from page5(2..15)
    ''' either raw as a percent or scaled to kPa.
    ''' </summary>
    Public Sub copyaxissitesin()
        ' TextBox15 to TextBox32 are the 18 columns from left to right. A stored 20 shows as 1000.
        TextBox15.Text = CStr(page5(141) * 50)
        TextBox16.Text = CStr(page5(142) * 50)
        TextBox17.Text = CStr(page5(143) * 50)
        TextBox18.Text = CStr(page5(144) * 50)
        TextBox19.Text = CStr(page5(145) * 50)
        TextBox20.Text = CStr(page5(146) * 50)
        TextBox21.Text = CStr(page5(147) * 50)
        TextBox22.Text = CStr(page5(148) * 50)
        TextBox23.Text = CStr(page5(149) * 50)
        TextBox24.Text = CStr(page5(150) * 50)
        TextBox25.Text = CStr(page5(151) * 50)
        TextBox26.Text = CStr(page5(152) * 50)
        TextBox27.Text = CStr(page5(153) * 50)
        TextBox28.Text = CStr(page5(154) * 50)
        TextBox29.Text = CStr(page5(155) * 50)
        TextBox30.Text = CStr(page5(156) * 50)
        TextBox31.Text = CStr(page5(157) * 50)
        TextBox32.Text = CStr(page5(158) * 50)

        ' page5(71) = 0 means the rows show scaled kPa, and page5(29) picks one of three linear
        ' scales. Any other page5(29) leaves the row labels unchanged.
        If (page5(71) = 0) Then
            If page5(29) = 0 Then
                Dim ctrl As Control
                Dim ct As Integer
                Dim kpa As Integer

                ' Each control in Panel2 is checked against the 14 names. TextBox1 gets page5(15),
                ' the top row, and TextBox14 gets page5(2), the bottom row.
                For Each ctrl In Panel2.Controls
                    For ct = 1 To 14
                        If TypeOf ctrl Is TextBox And ctrl.Name = "TextBox" & ct Then
                            ' kpa is an Integer, so the scaled value is rounded: page5 = 10 gives
                            ' 4.1 - 1.0165 = 3.08, so 3. A negative result shows as 0.
                            kpa = (0.41 * page5(16 - ct) - 1.0165)
                            If kpa >= 0 Then
                                ctrl.Text = (kpa)
                            Else
                                ctrl.Text = (0)
                            End If
                        End If
                    Next
                Next
                Label4.Text = "(kPa)"


            ElseIf page5(29) = 1 Then
                Dim ctrl As Control
                Dim ct As Integer
                Dim kpa As Integer
                For Each ctrl In Panel2.Controls
                    For ct = 1 To 14

                        If TypeOf ctrl Is TextBox And ctrl.Name = "TextBox" & ct Then
                            kpa = ((0.8201 * page5(16 - ct) - 2.033))
                            If kpa >= 0 Then
                                ctrl.Text = (kpa)
                            Else : ctrl.Text = (0)
                            End If
                        End If
                    Next
                Next
                Label4.Text = "(kPa)"

            ElseIf page5(29) = 2 Then
                Dim ctrl As Control
                Dim ct As Integer
                Dim kpa As Integer
                For Each ctrl In Panel2.Controls
                    For ct = 1 To 14

                        If TypeOf ctrl Is TextBox And ctrl.Name = "TextBox" & ct Then
                            kpa = ((1.2301 * page5(16 - ct) - 3.0495))
                            If kpa >= 0 Then
                                ctrl.Text = (kpa)
                            Else : ctrl.Text = (0)
                            End If
                        End If
                    Next
                Next
                Label4.Text = "(kPa)"

            End If
        Else
            ' A nonzero page5(71) shows the row breakpoints unscaled, labelled as a percent.
            Dim ctrl As Control
            Dim ct As Integer
            For Each ctrl In Panel2.Controls
                For ct = 1 To 14
                    If TypeOf ctrl Is TextBox And ctrl.Name = "TextBox" & ct Then

                        ' The Integer page5 value is converted implicitly to the label's text.
                        ctrl.Text = page5(16 - ct)
                    End If
                Next
            Next
            Label4.Text = "(%)"
        End If
        ' The 3D view is redrawn so its axes follow the new labels.
        If showingspark13d Then spark13dform.drawgraph()
    End Sub

    ''' <summary>
    ''' This resets every cell, so it clears the power-run trail; the yellow selection stays while
    ''' the adjust form is open.
    ''' </summary>
    Public Sub CheckColours()
        Try
            Dim iteration As Integer

            For iteration = 0 To (18 * 14) - 1
                ' While the adjust form is open, yellow cells are skipped so the selection
                ' survives a save or Enter.
                If showingmapadjustform And Buttons(iteration).BackColor.Equals(System.Drawing.Color.Yellow) Then Continue For
                Buttons(iteration).BackColor = (System.Drawing.Color.FromArgb(255, 150, 150))
                Buttons(iteration).ForeColor = (System.Drawing.Color.Black)
            Next iteration


            ' Exit Try leaves a selected key cell yellow instead of turning it blue.
            If showingmapadjustform And Buttons((keysitey * 18) + keysitex).BackColor.Equals(System.Drawing.Color.Yellow) Then Exit Try
            Buttons((keysitey * 18) + keysitex).BackColor = (System.Drawing.Color.Blue)
            Buttons((keysitey * 18) + keysitex).ForeColor = (System.Drawing.Color.White)

        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Toggles whether the key cell follows the live cell. entered is armed in both cases so the
    ''' next tick moves focus.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            traceenable = True
            entered = True
        Else : traceenable = False
        End If
        entered = True
    End Sub

    ''' <summary>
    ''' Opens the 3D view as an MDI sibling, or raises it if it is already open, and then gives
    ''' focus back to the key cell.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Not showingspark13d Then
            spark13dform = New spark13d
            spark13dform.MdiParent = Me.MdiParent
            spark13dform.Show()
            showingspark13d = True
        Else : spark13dform.BringToFront()
        End If
        Buttons((keysitey * 18) + keysitex).Focus()
    End Sub

    Private Sub closed3dspark1() Handles spark13dform.closedform
        showingspark13d = False
    End Sub

    ''' <summary>
    ''' Keys pressed in the 3D view go through the same handler, so values can be stepped while that
    ''' view has focus.
    ''' </summary>
    Private Sub kp3dspark1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spark13dform.keypressed
        Call catchkeys(sender, e)
    End Sub


    ''' <summary>
    ''' Turning the trail off repaints every cell pink at once, which also clears the yellow
    ''' selection and the blue key cell until the next tick.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked Then
            powerenable = True
        Else : powerenable = False
            Dim iteration As Integer
            For iteration = 0 To (18 * 14) - 1
                Buttons(iteration).BackColor = (System.Drawing.Color.FromArgb(255, 150, 150))
                Buttons(iteration).ForeColor = (System.Drawing.Color.Black)
            Next iteration
        End If
        entered = True

    End Sub


#End Region

End Class
