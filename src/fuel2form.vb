''' <summary>
''' Shows a grid of 252 cells, 18 columns by 14 rows, that mirror page7, with column labels from
''' page5(141) to page5(158) and row labels from page5(2) to page5(15). copydatain fills the cells
''' from page7 in one of three views and senddataout writes them back. Enter, the burn button, drag
''' adjustments and PageUp or PageDown all pass through senddataout before raising Write, Burn or
''' writef2byte. A background thread has moveblob run on the window thread every 35 ms; it moves a
''' cursor frame and tick marks to the live rpmbin and loadbin position, repaints the key cell
''' (keysitex, keysitey) blue, and can make the key follow the live cell or leave a trail. Cell
''' colour carries state: plain green, blue for the key cell, yellow for a drag selection that the
''' adjustment window acts on, and dark green for the trail.
''' </summary>
Public Class fuel2form
    Inherits Form
    ''' <summary>
    ''' The cell for row r and column c is Buttons(r * 18 + c). Row 0 is drawn at the bottom, so
    ''' higher rows sit higher on screen.
    ''' </summary>
    Private Buttons(252) As sites
    ''' <summary>
    ''' t runs tracer; gui runs the most recently started gosend.
    ''' </summary>
    Dim t, gui As Threading.Thread
    ''' <summary>
    ''' When set, moveblob moves the key cell to the live rpmbin and loadbin on each tick.
    ''' </summary>
    Dim traceenable As Boolean = False
    ''' <summary>
    ''' When set, moveblob paints each visited live cell dark green and leaves it that way, building
    ''' a trail.
    ''' </summary>
    Dim powerenable As Boolean = False
    ''' <summary>
    ''' 0 shows raw values and is the only view that accepts edits. 1 shows raw times injres / 1000
    ''' with two decimals. 2 scales that further by 0.0833 and each column's rpm axis value.
    ''' </summary>
    Dim view As Integer = 0
    ''' <summary>
    ''' Keeps ComboBox1_SelectedIndexChanged from running before Load has built the cells.
    ''' </summary>
    Dim loadedpage As Boolean = False
    ''' <summary>
    ''' True while no gosend thread is running; PageUp and PageDown start a thread only when it is
    ''' True.
    ''' </summary>
    Dim writtencheck As Boolean = True
    ''' <summary>
    ''' Set when an edit lands while a send is in progress, so gosend loops once more.
    ''' </summary>
    Dim resend As Boolean = False
    ''' <summary>
    ''' The key cell as moveblob last drew it. A difference from keysitex or keysitey sets entered.
    ''' </summary>
    Dim prevkeysitex As Integer
    Dim prevkeysitey As Integer
    ''' <summary>
    ''' Asks moveblob to move focus to the key cell on its next tick; it is cleared once focus has
    ''' moved.
    ''' </summary>
    Dim entered As Boolean = False
    ''' <summary>
    ''' Row limits for the Down and Up keys.
    ''' </summary>
    Dim minloadsite As Integer = 0
    Dim maxloadsite As Integer = 13
    ''' <summary>
    ''' Start inverted, so the first cell examined sets both.
    ''' </summary>
    Dim min As Integer = 255
    Dim max As Integer = 0
    Dim changedsite(252) As Boolean
    Dim WithEvents fuel23dform As Fuel23d
    Dim showingfuel23d As Boolean = False
    ''' <summary>
    ''' dragging turns on with any press on a cell. dragged turns on once the selection has grown by
    ''' a cell, and it stays on until the adjustment window closes, which also blocks X_Click.
    ''' </summary>
    Dim dragging As Boolean = False
    Dim dragged As Boolean = False
    ''' <summary>
    ''' dragsite is the cell the selection currently reaches and startdragsite is where the press
    ''' began; the yellow rectangle spans the two.
    ''' </summary>
    Dim dragsite As Integer
    Dim startdragsite As Integer
    ''' <summary>
    ''' Pixel offsets, measured from the pressed cell, of the cell dragsite names: 42 per column and
    ''' 22 per row, the same pitch Load uses.
    ''' </summary>
    Dim rowctr As Integer = 0
    Dim colctr As Integer = 0
    Dim WithEvents mapadjustform As mapadjust1
    Dim showingmapadjustform As Boolean = False
    ''' <summary>
    ''' Eight thin black panels that act as tick marks. 0, 2, 5 and 7 mark the load position on each
    ''' side of the live column; 1, 3, 4 and 6 mark rpm above and below the live row.
    ''' </summary>
    Dim lines(8) As Panel
    ''' <summary>
    ''' writef2byte is raised from the gosend thread, so its handlers run there and not on the
    ''' window thread.
    ''' </summary>
    Public Event writef2byte()
    Public Event Burn()
    Public Event Write()
    Public Event ClosedForm()
    Private Sub fuel2form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim x As Integer
        Dim yoffset As Integer = -40
        For x = 0 To 251
            changedsite(x) = False
            Buttons(x) = New sites()
            Dim x_pos As Integer = x Mod 18
            ' Conversion to Integer rounds, so subtracting 0.49 turns x / 18 into whole-number
            ' division. For example, x = 17 gives 0.454, which is row 0, and x = 18 gives 0.51,
            ' which is row 1. No x from 0 to 251 lands on an exact half.
            Dim y_pos As Integer = (x / 18) - 0.49
            Buttons(x).Width = 40
            Buttons(x).Height = 20
            ' With yoffset at -40 this is 342 - 22 * row: row 0 has Top 342 and row 13 has Top 56,
            ' giving 20 px cells with a 2 px gap.
            Buttons(x).Top = 302 - (y_pos * 22) - yoffset
            ' Columns step 42 px from 84, so column 17 starts at Left 798.
            Buttons(x).Left = 84 + x_pos * 42
            Buttons(x).Tag = x
            Buttons(x).Text = "0"
            Buttons(x).MaxLength = 3
            Buttons(x).TextAlign = HorizontalAlignment.Center
            Buttons(x).TabIndex = x + 3
            ' All cells share these handlers, which find the cell by scanning Buttons for the
            ' sender.
            AddHandler Buttons(x).Click, AddressOf X_Click
            AddHandler Buttons(x).MouseDown, AddressOf pressdown
            AddHandler Buttons(x).MouseMove, AddressOf moveover
            AddHandler Buttons(x).MouseUp, AddressOf pressup
            Buttons(x).BorderStyle = BorderStyle.FixedSingle
        Next
        GroupBox1.Controls.AddRange(Buttons)
        ' Raises each cell above the controls already in GroupBox1 so the cells draw on top.
        For x = 0 To 251
            Buttons(x).BringToFront()
        Next

        ' These positions put the ticks around row 0, column 0; moveblob repositions all eight on
        ' every tick.
        lines(0) = New Panel
        lines(0).BackColor = Color.FromArgb(0, 0, 0)
        lines(0).Left = 79
        lines(0).Top = 350
        lines(0).Width = 5
        lines(0).Height = 3
        lines(1) = New Panel
        lines(1).BackColor = Color.FromArgb(0, 0, 0)
        lines(1).Left = 103
        lines(1).Top = 337
        lines(1).Width = 3
        lines(1).Height = 5
        lines(2) = New Panel
        lines(2).BackColor = Color.FromArgb(0, 0, 0)
        lines(2).Left = 124
        lines(2).Top = 350
        lines(2).Width = 5
        lines(2).Height = 3
        lines(3) = New Panel
        lines(3).BackColor = Color.FromArgb(0, 0, 0)
        lines(3).Left = 103
        lines(3).Top = 362
        lines(3).Width = 3
        lines(3).Height = 5
        lines(4) = New Panel
        lines(4).BackColor = Color.FromArgb(0, 0, 0)
        lines(4).Left = 104
        lines(4).Top = 362
        lines(4).Width = 1
        lines(4).Height = 7
        lines(5) = New Panel
        lines(5).BackColor = Color.FromArgb(0, 0, 0)
        lines(5).Left = 124
        lines(5).Top = 351
        lines(5).Width = 7
        lines(5).Height = 1
        lines(6) = New Panel
        lines(6).BackColor = Color.FromArgb(0, 0, 0)
        lines(6).Left = 104
        lines(6).Top = 335
        lines(6).Width = 1
        lines(6).Height = 7
        lines(7) = New Panel
        lines(7).BackColor = Color.FromArgb(0, 0, 0)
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

        ' Panel3 frames the live cell, and Panel4 and Panel5 mark its column label and row label;
        ' moveblob places all three.
        Panel3.Visible = True
        Panel4.Visible = True
        Panel5.Visible = True

        ' Labels are filled first, then cells, then the range, because min and max are read from
        ' cell text that copydatain has just written.
        copyaxissitesin()
        copydatain()
        For x = 0 To 251
            If CInt(Buttons(x).Text) > max Then max = CInt(Buttons(x).Text)
            If CInt(Buttons(x).Text) < min Then min = CInt(Buttons(x).Text)
        Next
        Try
            ' CheckColours already swallows its own errors; this Try adds a second guard.
            CheckColours()
        Catch
        End Try
        ' Under partialaccess the 3D view and both check boxes are disabled, Panel6 is placed over
        ' a 634 by 313 area and raised to the front, and the Right key stops at column 2.
        If partialaccess = True Then
            Button1.Enabled = False
            CheckBox1.Enabled = False
            CheckBox2.Enabled = False
            Panel6.BackColor = Me.BackColor
            Panel6.Left = 216
            Panel6.Top = 55
            Panel6.Width = 634
            Panel6.Height = 313
            Panel6.BringToFront()
        End If
        ' The tracer thread starts only after the cells and lines exist, because moveblob indexes
        ' both on its first tick.
        t = New Threading.Thread(AddressOf tracer)
        t.IsBackground = True
        t.Start()
        loadedpage = True
    End Sub
    ''' <summary>
    ''' Closes the 3D and adjustment windows this form opened, then announces its own close.
    ''' </summary>
    Sub closecode() ' handles closing
        If showingfuel23d Then
            fuel23dform.Close()
            showingfuel23d = False
        End If
        If showingmapadjustform Then
            mapadjustform.Close()
            showingmapadjustform = False
        End If
        RaiseEvent ClosedForm()
    End Sub
    ''' <summary>
    ''' Makes the pressed cell both ends of a new selection. The sender is always one of Buttons,
    ''' because only cells get this handler.
    ''' </summary>
    Sub pressdown(ByVal Sender As Object, ByVal E As MouseEventArgs)
        Dim x As Integer
        For x = 0 To 251
            If (Sender Is Buttons(x)) Then
                dragsite = x
                startdragsite = x
                Buttons(x).BackColor = Color.Yellow
                Buttons(x).ForeColor = Color.Black
                Exit For
            End If
        Next
        ' This is set on every press, even a plain click; moveover does nothing visible until the
        ' pointer leaves the cell.
        dragging = True
    End Sub
    ''' <summary>
    ''' Grows or shrinks the yellow rectangle by at most one column and one row per mouse event.
    ''' While the button is held, the pressed cell receives the moves, so e.X and e.Y stay relative
    ''' to it, and rowctr and colctr track where dragsite lies in that frame.
    ''' </summary>
    Sub moveover(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If dragging Then
            ' After the horizontal test, x is reused as a loop counter; the vertical test reads
            ' only y.
            Dim x, y As Integer
            x = e.X
            y = e.Y

            ' The pointer is past the right edge of dragsite's 40 px cell, and dragsite is not in
            ' column 17. For example, with rowctr at 0, e.X 41 moves one column right, and the
            ' next step needs e.X above 82.
            If (x > 40 + rowctr) And (dragsite Mod 18 < 17) Then 'need to shift
                ' Paints the next column yellow across every row between startdragsite and
                ' dragsite. When dragsite's row is at or above the start row, the first loop walks
                ' down to it; otherwise the second walks up. With equal rows, each loop paints
                ' only that row.
                For x = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                    Buttons(dragsite + 1 - (18 * x)).BackColor = Color.Yellow
                Next
                For x = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                    Buttons(dragsite + 1 + (18 * x)).BackColor = Color.Yellow
                Next
                Buttons(dragsite + 1).BackColor = Color.Yellow
                dragged = True
                dragsite += 1
                rowctr += 42
                ' If the new column is still at or left of the start column, a selection that had
                ' grown leftward is shrinking, so the column just left turns green. For example,
                ' with the start in column 5, moving dragsite from column 3 to 4 turns column 3
                ' green.
                If (dragsite Mod 18) <= (startdragsite Mod 18) Then
                    For x = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                        Buttons(dragsite - 1 - (18 * x)).BackColor = Color.FromArgb(152, 251, 152)
                    Next
                    For x = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                        Buttons(dragsite - 1 + (18 * x)).BackColor = Color.FromArgb(152, 251, 152)
                    Next
                End If
            ElseIf (x < -9 + rowctr) And (dragsite Mod 18 > 0) Then
                ' This mirrors the rightward step: the pointer is more than 9 px left of
                ' dragsite's cell, and dragsite is not in column 0.
                For x = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                    Buttons(dragsite - 1 - (18 * x)).BackColor = Color.Yellow
                Next
                For x = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                    Buttons(dragsite - 1 + (18 * x)).BackColor = Color.Yellow
                Next
                Buttons(dragsite - 1).BackColor = Color.Yellow
                dragged = True
                dragsite -= 1
                rowctr -= 42
                ' Moving left while at or right of the start column drops the column just left.
                If (dragsite Mod 18) >= (startdragsite Mod 18) Then
                    For x = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                        Buttons(dragsite + 1 - (18 * x)).BackColor = Color.FromArgb(152, 251, 152)
                    Next
                    For x = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                        Buttons(dragsite + 1 + (18 * x)).BackColor = Color.FromArgb(152, 251, 152)
                    Next
                End If
            End If

            ' Moving the pointer more than 5 px above the current cell moves dragsite up a row,
            ' which is +18 because row 0 is at the bottom; row 13 is the top limit. colctr falls
            ' by 22 because screen y shrinks as the row rises.
            If (y < -5 + colctr) And CInt((dragsite / 18) - 0.49) < 13 Then
                ' Paints the row above across every column between the start and the current
                ' column; with equal columns each loop paints one cell.
                For x = 0 To (dragsite Mod 18) - (startdragsite Mod 18)
                    Buttons(dragsite + 18 - x).BackColor = Color.Yellow
                Next
                For x = 0 To (startdragsite Mod 18) - (dragsite Mod 18)
                    Buttons(dragsite + 18 + x).BackColor = Color.Yellow
                Next
                dragged = True
                dragsite += 18
                colctr -= 22
                ' Rising while at or below the start row drops the row just left.
                If CInt((dragsite / 18) - 0.49) <= CInt((startdragsite / 18) - 0.49) Then
                    For x = 0 To (dragsite Mod 18) - (startdragsite Mod 18)
                        Buttons(dragsite - 18 - x).BackColor = Color.FromArgb(152, 251, 152)
                    Next
                    For x = 0 To (startdragsite Mod 18) - (dragsite Mod 18)
                        Buttons(dragsite - 18 + x).BackColor = Color.FromArgb(152, 251, 152)
                    Next
                End If

            ElseIf (y > 19 + colctr) And CInt((dragsite / 18) - 0.49) > 0 Then
                ' Downward step: the pointer is past the 20 px cell height, and row 0 is the lower
                ' limit.
                For x = 0 To (dragsite Mod 18) - (startdragsite Mod 18)
                    Buttons(dragsite - 18 - x).BackColor = Color.Yellow
                Next
                For x = 0 To (startdragsite Mod 18) - (dragsite Mod 18)
                    Buttons(dragsite - 18 + x).BackColor = Color.Yellow
                Next
                dragged = True
                dragsite -= 18
                colctr += 22
                ' Falling while at or above the start row drops the row just left.
                If CInt((dragsite / 18) - 0.49) >= CInt((startdragsite / 18) - 0.49) Then
                    For x = 0 To (dragsite Mod 18) - (startdragsite Mod 18)
                        Buttons(dragsite + 18 - x).BackColor = Color.FromArgb(152, 251, 152)
                    Next
                    For x = 0 To (startdragsite Mod 18) - (dragsite Mod 18)
                        Buttons(dragsite + 18 + x).BackColor = Color.FromArgb(152, 251, 152)
                    Next
                End If
            End If
        End If

    End Sub
    Sub pressup(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'open adjustments window here if dragged is true
        If dragged = True Then
            ' Only a drag resets the counters and opens the adjustment window. The window is
            ' created once and reused while open, and changevalmapadjust then acts on every yellow
            ' cell.
            rowctr = 0
            colctr = 0
            dragging = False
            If showingmapadjustform = False Then
                mapadjustform = New mapadjust1()
                mapadjustform.MdiParent = Me.MdiParent
                mapadjustform.Show()
                showingmapadjustform = True
            Else
                mapadjustform.BringToFront()
            End If
        End If
        ' Focus returns to the key cell, not the pressed one, whether or not a drag happened.
        Buttons(keysitey * 18 + keysitex).Focus()
        Buttons(keysitey * 18 + keysitex).SelectAll()
    End Sub
    ''' <summary>
    ''' Closing the adjustment window ends the selection: every cell turns green and dragged clears,
    ''' so clicks move the key cell again. moveblob repaints the key cell blue on its next tick.
    ''' </summary>
    Private Sub closedmapadjust() Handles mapadjustform.closedform
        showingmapadjustform = False
        Dim x As Integer
        For x = 0 To 251
            Buttons(x).BackColor = Color.FromArgb(152, 251, 152)
        Next
        dragged = False
    End Sub
    ''' <summary>
    ''' func 0 sets each yellow cell to val, 1 adds val and 2 subtracts it, holding results within 0
    ''' to 255. For example, 250 plus 10 gives 260, which is not under 256, so the cell gets 255; 3
    ''' minus 5 gives -2, so the cell gets 0.
    ''' </summary>
    Private Sub changevalmapadjust(ByVal func As Integer, ByVal val As Integer) Handles mapadjustform.changeval
        Dim x As Integer
        Try
        For x = 0 To 251
            If Buttons(x).BackColor.Equals(Color.Yellow) Then
                If func = 0 Then
                    Buttons(x).Text = val
                ElseIf func = 1 Then 'add
                    If CDbl(Buttons(x).Text) + val < 256 Then
                        Buttons(x).Text = CDbl(Buttons(x).Text) + val
                    Else
                        Buttons(x).Text = 255
                    End If
                ElseIf func = 2 Then 'subtract
                    If CDbl(Buttons(x).Text) - val > -1 Then
                        Buttons(x).Text = CDbl(Buttons(x).Text) - val
                    Else
                        Buttons(x).Text = 0
                    End If
                End If
            End If
        Next
        ' The 0 to 255 hold applies to the shown number, and senddataout then converts it in the
        ' current view's units.
        senddataout()
        RaiseEvent Write()
        If showingfuel23d Then fuel23dform.update3d()
        Catch ex As Exception
            ' A cell that is not a number, a blank one included, stops the adjustment.
            MessageBox.Show("Incremental fuel value must be 0 - 255", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Any exception, including one from moveblob passed back through Invoke or one from Invoke
    ''' after the form closes, ends the loop, and the empty Catch ends the thread.
    ''' </summary>
    Sub tracer()
        Try
            Dim moveinvoker As New System.Windows.Forms.MethodInvoker(AddressOf moveblob)
            While True
                Threading.Thread.Sleep(35)
                Me.Invoke(moveinvoker)
            End While
        Catch
        End Try
    End Sub
    Private Sub moveblob()
        Dim linex, liney As Integer
        ' For example, rpmbin 3 gives xpos 208, just left of that column's Left of 210.
        Dim xpos As Integer = (82 + (rpmbin * 42))
        Dim ypos As Integer = 340 - (loadbin * 22)
        ' The cursor frame sits 2 px outside the cell. Panel4 and Panel5 use offsets of 80 and 52
        ' because they sit inside Panel1 and Panel2.
        Panel3.SetBounds(xpos, ypos, Panel3.Width, Panel3.Height)
        Panel4.SetBounds(xpos - 80, 2, 44, 24)
        Panel5.SetBounds(2, ypos - 52, 32, 24)

        'start moving lines
        If rpmbin = 17 Then
            ' Column 17 has no next axis value to interpolate towards, so its tick sits at that
            ' column's centre: 103 + 42 * 17.
            linex = 817
        Else
            ' rpm / 50 is in the same units as page5(141) to page5(158), which copyaxissitesin
            ' shows multiplied by 50. Below the first axis value, the tick pins to column 0.
            If (rpm / 50) < page5(141) Then
                linex = 103
            Else
                ' Interpolates linearly between this column's axis value and the next, at 42 px
                ' per column from 103, which centres the 3 px tick on the cell. For example, with
                ' axis values 20 and 30 and rpm 1250, the value 25 gives a fraction of one half,
                ' so linex = 103 + 42 * rpmbin + 21.
                linex = 103 + (42 * rpmbin) + (42 * (((rpm / 50) - page5(141 + rpmbin)) / (page5(142 + rpmbin) - page5(141 + rpmbin))))
            End If
        End If
        ' Vertical ticks sit just above and just below the live row's cell, at the interpolated x.
        lines(1).SetBounds(linex, 337 - (loadbin * 22), 3, 5)
        lines(3).SetBounds(linex, 362 - (loadbin * 22), 3, 5)
        lines(6).SetBounds(linex + 1, 335 - (loadbin * 22), 1, 7)
        lines(4).SetBounds(linex + 1, 362 - (loadbin * 22), 1, 7)

        ' A non-zero page5(71) means the rows hold tps values. Otherwise the rows hold map in kPa,
        ' and page5(29) picks one of three scale and offset pairs, the same ones copyaxissitesin
        ' uses for the labels; any page5(29) other than 0 or 1 takes the last pair here.
        If page5(71) <> 0 Then
            ' Below row 0's axis value the tick pins to 350, row 0's centre. Above row 13's value,
            ' or in row 13, it pins to 64, which is 350 - 22 * 13.
            If tps < page5(2) Then
                liney = 350
            ElseIf tps > page5(15) Or (loadbin = 13) Then
                liney = 64
            Else
                ' Interpolates between this row's and the next row's axis values, upward at 22 px
                ' per row. For example, with loadbin 2, axis values 40 and 60 and tps 50, liney =
                ' 350 - 44 - 11 = 295.
                liney = 350 - (22 * loadbin) - (22 * ((tps - page5(2 + loadbin)) / (page5(3 + loadbin) - page5(2 + loadbin))))
            End If
        ElseIf page5(29) = 0 Then 'dump valve disabled
            ' Uses the same clamps and interpolation, except that each raw axis value is first
            ' converted by 0.41 x - 1.0165 so it can be compared with map.
            If map < ((0.41 * page5(2)) - 1.0165) Then
                liney = 350
            ElseIf map > ((0.41 * page5(15)) - 1.0165) Or (loadbin = 13) Then
                liney = 64
            Else
                liney = 350 - (22 * loadbin) - (22 * ((map - ((0.41 * page5(2 + loadbin)) - 1.0165)) / (((0.41 * page5(3 + loadbin)) - 1.0165) - ((0.41 * page5(2 + loadbin)) - 1.0165))))
            End If
        ElseIf page5(29) = 1 Then 'dump valve ENABLED
            If map < ((0.8201 * page5(2)) - 2.033) Then
                liney = 350
            ElseIf map > ((0.8201 * page5(15)) - 2.033) Or (loadbin = 13) Then
                liney = 64
            Else
                liney = 350 - (22 * loadbin) - (22 * ((map - ((0.8201 * page5(2 + loadbin)) - 2.033)) / (((0.8201 * page5(3 + loadbin)) - 2.033) - ((0.8201 * page5(2 + loadbin)) - 2.033))))
            End If
        Else
            If map < ((1.2301 * page5(2)) - 3.0495) Then
                liney = 350
            ElseIf map > ((1.2301 * page5(15)) - 3.0495) Or (loadbin = 13) Then
                liney = 64
            Else
                liney = 350 - (22 * loadbin) - (22 * ((map - ((1.2301 * page5(2 + loadbin)) - 3.0495)) / (((1.2301 * page5(3 + loadbin)) - 3.0495) - ((1.2301 * page5(2 + loadbin)) - 3.0495))))
            End If
        End If
        ' Horizontal ticks flank the live column at the interpolated height, 5 px left of its Left
        ' and at its right edge.
        lines(0).SetBounds(79 + (rpmbin * 42), liney, 5, 3)
        lines(2).SetBounds(124 + (rpmbin * 42), liney, 5, 3)
        lines(7).SetBounds(77 + (rpmbin * 42), liney + 1, 7, 1)
        lines(5).SetBounds(124 + (rpmbin * 42), liney + 1, 7, 1)
        ' Yellow cells are never repainted here, so a drag selection survives the ticks. Without
        ' power mode, the cell the key left returns to green. With power mode, the key's previous
        ' cell and the live cell both turn dark green and stay so until CheckColours runs or
        ' CheckBox2 is unchecked.
        If powerenable = False Then
            If Not Buttons(prevkeysitey * 18 + prevkeysitex).BackColor.Equals(Color.Yellow) Then
                Buttons(prevkeysitey * 18 + prevkeysitex).BackColor = Color.FromArgb(152, 251, 152)
                Buttons(prevkeysitey * 18 + prevkeysitex).ForeColor = Color.Black
            End If
        Else
            If Not Buttons(prevkeysitey * 18 + prevkeysitex).BackColor.Equals(Color.Yellow) Then
                Buttons(prevkeysitey * 18 + prevkeysitex).BackColor = Color.FromArgb(50, 150, 50)
                Buttons(prevkeysitey * 18 + prevkeysitex).ForeColor = Color.Black
            End If
            If Not Buttons(loadbin * 18 + rpmbin).BackColor.Equals(Color.Yellow) Then
                Buttons(loadbin * 18 + rpmbin).BackColor = Color.FromArgb(50, 150, 50)
            End If
        End If

        ' While tracing, the live cell replaces any key move made by keys or clicks on the next
        ' tick.
        If traceenable = True Then
            keysitey = loadbin
            keysitex = rpmbin
        End If
        ' entered is set only when the key cell changes, so focus moves once per change rather
        ' than on every 35 ms tick, while the form or one of its cells has focus.
        If prevkeysitey <> keysitey Or prevkeysitex <> keysitex Then entered = True
        ' Recording the key before painting it lets the previous-cell reset above reach the right
        ' cell on the next tick.
        prevkeysitey = keysitey
        prevkeysitex = keysitex
        ' Painted blue on every tick, so other colours set on the key cell last at most one tick
        ' unless the cell is yellow.
        If Not Buttons(keysitey * 18 + keysitex).BackColor.Equals(Color.Yellow) Then
            Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue
            Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
        End If
        If entered And Me.ContainsFocus Then
            Buttons(keysitey * 18 + keysitex).Focus()
            Buttons(keysitey * 18 + keysitex).SelectAll()
            entered = False
        End If
    End Sub
    ''' <summary>
    ''' Entering the form asks moveblob to refocus the key cell on its next tick.
    ''' </summary>
    Private Sub fuel2form_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        entered = True
    End Sub
    ''' <summary>
    ''' A click moves the key cell only in view 0 and only when no drag selection is pending.
    ''' pressup runs before Click and leaves dragged set after a drag, so the click that ends a drag
    ''' is ignored.
    ''' </summary>
    Sub X_Click(ByVal Sender As Object, ByVal E As EventArgs)
        If (view = 0) And Not dragged Then
            Dim x As Integer
            For x = 0 To 251
                If (Sender Is Buttons(x)) Then
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(152, 251, 152)
                    Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                    keysitex = x Mod 18
                    keysitey = (x / 18) - 0.49
                    ' Setting prevkeysite to the new cell keeps moveblob from treating it as a
                    ' move; entered requests the refocus directly.
                    prevkeysitex = keysitex
                    prevkeysitey = keysitey
                    entered = True
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue
                    Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
                    Buttons(keysitey * 18 + keysitex).SelectAll()
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' The S key, in either case, acts as the burn button. Every other character except digits and
    ''' Backspace is discarded, so a minus sign or a decimal point can never be typed into a cell.
    ''' </summary>
    Private Sub catchkeys2(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = "s" Or e.KeyChar = "S" Then
            Button1456_Click(Button1456, e)
            e.Handled = True
        ElseIf Not (Char.IsDigit(e.KeyChar) Or (e.KeyChar = ControlChars.Back)) Then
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
                ' senddataout reads cell text, so it runs on the window thread.
                Me.Invoke(New MethodInvoker(AddressOf senddataout))
                ' By this point page7 holds the newest cell values.
                RaiseEvent writef2byte()
                Me.Invoke(New MethodInvoker(Sub()
                                                If showingfuel23d Then fuel23dform.update3d()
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
    ''' Also called from kp3dfuel2. Every key is ignored outside view 0.
    ''' </summary>
    Sub catchkeys(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If view = 0 Then
            ' Enter checks the whole grid and sends it. A blank cell is refilled from page7, and a
            ' non-number makes CDbl throw. The first value outside 0 to 255 is restored from page7
            ' and aborts with a message. Only when all 252 cells pass do senddataout, Write and
            ' the repaint run.
            If e.KeyCode = Keys.Enter Then 'enter
                Try
                    ' The range is rebuilt from scratch during the pass.
                    max = 0
                    min = 255
                    changedsite(keysitey * 18 + keysitex) = True
                    Dim x As Integer
                    For x = 0 To 251
                        If Buttons(x).Text = "" Then
                            Buttons(x).Text = page7(x)
                        End If
                        If CDbl(Buttons(x).Text) > max Then
                            max = CInt(Buttons(x).Text)
                        ElseIf (CDbl(Buttons(x).Text) < min) Then
                            min = CInt(Buttons(x).Text)
                        End If
                        If (CDbl(Buttons(x).Text) > 255) Or (CDbl(Buttons(x).Text) < 0) Then
                            Buttons(x).Text = page7(x)
                            Throw New ArgumentException("Exception")
                        End If
                    Next
                    senddataout()
                    RaiseEvent Write()
                    CheckColours()
                    If showingfuel23d Then fuel23dform.update3d()
                Catch ex As Exception
                    If (view = 0) Then
                        MessageBox.Show("Incremental fuel value must be 0 - 255", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ElseIf (view = 1) Then
                        MessageBox.Show("Injection time out of range", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show("Duty cycle out of range", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End Try
            ElseIf e.KeyCode = Keys.PageUp Then 'Page up
                ' PageUp adds 1 to the key cell, up to 255, and sends on a background thread so
                ' the window thread is not held up. A non-number in the cell is ignored without a
                ' message. For example, 254 becomes 255, after which PageUp does nothing.
                Try
                    If (CDbl(Buttons(keysitey * 18 + keysitex).Text) < 255) Then
                        Buttons((keysitey * 18) + keysitex).Text = CDbl(Buttons((keysitey * 18) + keysitex).Text) + 1
                        changedsite(keysitey * 18 + keysitex) = True
                        If CDbl(Buttons(keysitey * 18 + keysitex).Text) > max Then max = CInt(Buttons(keysitey * 18 + keysitex).Text)
                        ' writtencheck allows only one send thread at a time. Edits made while one
                        ' runs set resend, and gosend sends again.
                        If writtencheck = True Then
                            writtencheck = False
                            gui = New Threading.Thread(AddressOf gosend)
                            gui.IsBackground = True
                            gui.Start()
                        Else
                            resend = True
                        End If
                    End If
                    Buttons(keysitey * 18 + keysitex).SelectAll()
                Catch
                End Try
            ElseIf e.KeyCode = Keys.PageDown Then 'Page down
                ' PageDown mirrors PageUp and stops at 0.
                Try
                    If (CDbl(Buttons(keysitey * 18 + keysitex).Text) > 0) Then
                        Buttons((keysitey * 18) + keysitex).Text = CDbl(Buttons((keysitey * 18) + keysitex).Text) - 1
                        changedsite(keysitey * 18 + keysitex) = True
                        If CDbl(Buttons(keysitey * 18 + keysitex).Text) < min Then min = CInt(Buttons(keysitey * 18 + keysitex).Text)
                        If writtencheck = True Then
                            writtencheck = False
                            gui = New Threading.Thread(AddressOf gosend)
                            gui.IsBackground = True
                            gui.Start()
                        Else
                            resend = True
                        End If
                    End If
                    Buttons(keysitey * 18 + keysitex).SelectAll()
                Catch ex As Exception
                End Try
            ElseIf e.KeyCode = Keys.Right Then 'right
                ' Right stops at column 2 under partialaccess and at column 17 otherwise. An
                ' out-of-range value in the cell being left is restored from page7 and not sent. A
                ' non-number makes CDbl throw, and the Catch restores page7 too.
                Try
                    Dim limiter As Integer
                    If partialaccess = True Then limiter = 2 Else limiter = 17
                    If keysitex < limiter Then
                        If (CDbl(Buttons(keysitey * 18 + keysitex).Text) > 255) Or (CDbl(Buttons(keysitey * 18 + keysitex).Text) < 0) Then
                            Buttons(keysitey * 18 + keysitex).Text = page7(keysitey * 18 + keysitex)
                        End If
                        Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(152, 251, 152)
                        Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                        keysitex += 1
                        prevkeysitex = keysitex
                        entered = True
                        Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue
                        Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
                    End If
                    Buttons(keysitey * 18 + keysitex).Focus()
                    Buttons(keysitey * 18 + keysitex).SelectAll()
                Catch
                    Buttons(keysitey * 18 + keysitex).Text = page7(keysitey * 18 + keysitex)
                End Try
            ElseIf e.KeyCode = Keys.Left Then 'left
                Try
                    ' Left has no partialaccess limit and stops at column 0.
                    If keysitex > 0 Then
                        If (CDbl(Buttons(keysitey * 18 + keysitex).Text) > 255) Or (CDbl(Buttons(keysitey * 18 + keysitex).Text) < 0) Then
                            Buttons(keysitey * 18 + keysitex).Text = page7(keysitey * 18 + keysitex)
                        End If
                        Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(152, 251, 152)
                        Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                        keysitex -= 1
                        prevkeysitex = keysitex
                        entered = True
                        Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue
                        Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
                        Buttons(keysitey * 18 + keysitex).Focus()
                    End If
                    Buttons(keysitey * 18 + keysitex).SelectAll()
                Catch
                    Buttons(keysitey * 18 + keysitex).Text = page7(keysitey * 18 + keysitex)
                End Try
            ElseIf e.KeyCode = Keys.Up Then 'up
                Try
                    ' Up raises the row towards maxloadsite, which is the top of the grid on
                    ' screen.
                    If keysitey < maxloadsite Then
                        If (CDbl(Buttons(keysitey * 18 + keysitex).Text) > 255) Or (CDbl(Buttons(keysitey * 18 + keysitex).Text) < 0) Then
                            Buttons(keysitey * 18 + keysitex).Text = page7(keysitey * 18 + keysitex)
                        End If
                        Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(152, 251, 152)
                        Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                        keysitey += 1
                        prevkeysitey = keysitey
                        entered = True
                        Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue
                        Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
                        Buttons(keysitey * 18 + keysitex).Focus()
                    End If
                    Buttons(keysitey * 18 + keysitex).SelectAll()
                Catch
                    Buttons(keysitey * 18 + keysitex).Text = page7(keysitey * 18 + keysitex)
                End Try
            ElseIf e.KeyCode = Keys.Down Then 'down
                Try
                    ' Down lowers the row to minloadsite at the bottom.
                    If keysitey > minloadsite Then
                        If (CDbl(Buttons(keysitey * 18 + keysitex).Text) > 255) Or (CDbl(Buttons(keysitey * 18 + keysitex).Text) < 0) Then
                            Buttons(keysitey * 18 + keysitex).Text = page7(keysitey * 18 + keysitex)
                        End If
                        Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(152, 251, 152)
                        Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                        keysitey -= 1
                        prevkeysitey = keysitey
                        entered = True
                        Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue
                        Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
                        Buttons(keysitey * 18 + keysitex).Focus()
                        Buttons(keysitey * 18 + keysitex).SelectionStart = 1
                    End If
                    Buttons(keysitey * 18 + keysitex).SelectAll()
                Catch
                    Buttons(keysitey * 18 + keysitex).Text = page7(keysitey * 18 + keysitex)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' The burn path, also reached by the S key. It first checks the shown numbers against 0 to 255
    ''' in the view's own units, then converts them with senddataout. Any failure shows the view's
    ''' message and skips Burn.
    ''' </summary>
    Private Sub Button1456_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1456.Click
        Try
            Dim x As Integer
            For x = 0 To 251
                If (CDbl(Buttons(x).Text) > 255 Or (CDbl(Buttons(x).Text) < 0)) Then
                    Buttons(x).Text = page7(x)
                    Throw New ArgumentException("Exception")
                End If
            Next
            senddataout()
            ' This check runs again after conversion, because time and duty cycle values can map
            ' back to raw numbers outside 0 to 255. Such a value is held to 0 to 255, and the cells
            ' show page7 again in the view's units.
            For x = 0 To 251
                If (page7(x) > 255 Or (page7(x) < 0)) Then
                    page7(x) = Math.Max(0, Math.Min(255, page7(x)))
                    copydatain()
                    Throw New ArgumentException("Exception")
                End If
            Next
            RaiseEvent Burn()
            If showingfuel23d Then fuel23dform.update3d()
            CheckColours()
        Catch ex As Exception
            If (view = 0) Then
                MessageBox.Show("Incremental fuel value must be 0 - 255", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf (view = 1) Then
                MessageBox.Show("Injection time out of range", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Duty cycle out of range", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Try
        ' Focus returns to the key cell whether the burn ran or failed.
        Buttons(keysitey * 18 + keysitex).Focus()
    End Sub
    ''' <summary>
    ''' senddataout is the inverse of this method for each view.
    ''' </summary>
    Private Sub copydatain()
        Dim x As Integer
        If view = 0 Then
            For x = 0 To 251
                Buttons(x).Text = page7(x)
            Next
        ElseIf view = 1 Then
            For x = 0 To 251
                ' For example, with injres 500, raw 100 gives 100 * 0.5 = 50, shown as "50.00".
                Buttons(x).Text = (page7(x) * (injres / 1000)).ToString("N2")
            Next
        Else
            Dim colval As Integer
            For x = 0 To 251
                ' colval is the column's rpm axis value in page5 units, that is rpm / 50.
                colval = page5(x Mod 18 + 141)
                ' For example, raw 100 with injres 500 and colval 60 gives 100 * 0.5 * 0.0833 * 60
                ' = 249.9, shown as 250.
                Buttons(x).Text = CInt(page7(x) * (injres / 1000) * 0.0833 * colval)
            Next
        End If
    End Sub
    Private Sub senddataout()
        Dim x As Integer
        If view = 0 Then
            For x = 0 To 251
                ' CInt rounds, and it throws on blank or non-numeric text, which ends the caller's
                ' Try.
                page7(x) = CInt(Buttons(x).Text)
            Next
        ElseIf view = 1 Then
            For x = 0 To 251
                ' View 1 converts every cell back, so each raw value becomes the shown two-decimal
                ' time divided by injres / 1000.
                page7(x) = CDbl(Buttons(x).Text) / (injres / 1000)
            Next
        Else
            Dim colval As Integer
            For x = 0 To 251
                colval = page5(x Mod 18 + 141)
                ' This is the inverse of copydatain for view 2. colval must be non-zero here, and
                ' injres must be non-zero in views 1 and 2. The duty shown is rounded to whole
                ' numbers, so only a cell that no longer shows what copydatain made of page7 is
                ' converted back.
                If Buttons(x).Text <> CStr(CInt(page7(x) * (injres / 1000) * 0.0833 * colval)) Then
                    page7(x) = CDbl(Buttons(x).Text) / (0.0833 * colval) / (injres / 1000)
                End If
            Next
        End If
    End Sub
    Sub copyaxissitesin()
        ' Column labels TextBox15 to TextBox32 show page5(141) to page5(158) times 50, so a stored
        ' 10 shows as 500.
        TextBox15.Text = page5(141) * 50
        TextBox16.Text = page5(142) * 50
        TextBox17.Text = page5(143) * 50
        TextBox18.Text = page5(144) * 50
        TextBox19.Text = page5(145) * 50
        TextBox20.Text = page5(146) * 50
        TextBox21.Text = page5(147) * 50
        TextBox22.Text = page5(148) * 50
        TextBox23.Text = page5(149) * 50
        TextBox24.Text = page5(150) * 50
        TextBox25.Text = page5(151) * 50
        TextBox26.Text = page5(152) * 50
        TextBox27.Text = page5(153) * 50
        TextBox28.Text = page5(154) * 50
        TextBox29.Text = page5(155) * 50
        TextBox30.Text = page5(156) * 50
        TextBox31.Text = page5(157) * 50
        TextBox32.Text = page5(158) * 50
        ' Row labels TextBox1 to TextBox14 in Panel2 take page5(15) down to page5(2), so TextBox1
        ' holds the top row. In map mode each value is scaled by page5(29) and shown in kPa, with
        ' negatives shown as 0. In tps mode the raw value is shown with "(%)". A page5(29) outside
        ' 0 to 2 leaves the map labels and Label4 unchanged.
        If page5(71) = 0 Then 'speed density (otherwise do 0-255 system (and make copy of tps values
            If page5(29) = 0 Then
                ' Each control is tested against all 14 names, so the order of Panel2.Controls
                ' does not matter.
                For Each ctrl As Control In Panel2.Controls
                    Dim x As Integer
                    For x = 1 To 14
                        If TypeOf (ctrl) Is TextBox And ctrl.Name = "TextBox" & x.ToString Then
                            ' Assignment to Integer rounds. For example, raw 250 gives 101.48,
                            ' shown as 101; raw 1 gives -0.61, which rounds to -1 and is shown as
                            ' "0".
                            Dim kpa As Integer = 0.41 * page5(16 - x) - 1.0165
                            If kpa >= 0 Then
                                ctrl.Text = kpa.ToString
                            Else
                                ctrl.Text = "0"
                            End If
                        End If
                    Next
                Next
                Label4.Text = "(kPa)"
            ElseIf page5(29) = 1 Then
                For Each ctrl As Control In Panel2.Controls
                    Dim x As Integer
                    For x = 1 To 14
                        If TypeOf (ctrl) Is TextBox And ctrl.Name = "TextBox" & x.ToString Then
                            Dim kpa As Integer = 0.8201 * page5(16 - x) - 2.033
                            If kpa >= 0 Then
                                ctrl.Text = kpa.ToString
                            Else
                                ctrl.Text = "0"
                            End If
                        End If
                    Next
                Next
                Label4.Text = "(kPa)"
            ElseIf page5(29) = 2 Then
                For Each ctrl As Control In Panel2.Controls
                    Dim x As Integer
                    For x = 1 To 14
                        If TypeOf (ctrl) Is TextBox And ctrl.Name = "TextBox" & x.ToString Then
                            Dim kpa As Integer = 1.2301 * page5(16 - x) - 3.0495
                            If kpa >= 0 Then
                                ctrl.Text = kpa.ToString
                            Else
                                ctrl.Text = "0"
                            End If
                        End If
                    Next
                Next
                Label4.Text = "(kPa)"
            End If
        Else
            For Each ctrl As Control In Panel2.Controls
                Dim x As Integer
                For x = 1 To 14
                    If TypeOf (ctrl) Is TextBox And ctrl.Name = "TextBox" & x.ToString Then
                        ctrl.Text = page5(16 - x)
                    End If
                Next
            Next
            Label4.Text = "(%)"
        End If
        ' Axis changes also redraw an open 3D graph.
        If showingfuel23d Then fuel23dform.drawgraph()
    End Sub
    ''' <summary>
    ''' Repainting every cell plain green clears the power run trail; the yellow selection stays
    ''' while the adjustment window is open.
    ''' </summary>
    Sub CheckColours()
        ' Any error here is swallowed, so a failed repaint never reaches the caller.
        Try
            Dim x As Integer

            For x = 0 To 251
                If showingmapadjustform And Buttons(x).BackColor.Equals(Color.Yellow) Then Continue For
                Buttons(x).BackColor = Color.FromArgb(152, 251, 152)
                Buttons(x).ForeColor = Color.Black
            Next
            ' Only view 0 marks the key cell blue here, and not while the cell is part of an open
            ' yellow selection.
            If view = 0 And Not (showingmapadjustform And Buttons(keysitey * 18 + keysitex).BackColor.Equals(Color.Yellow)) Then
                Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue
                Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Toggles tracing; entered is set either way so focus follows on the next tick.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            traceenable = True
            entered = True
        Else
            traceenable = False
        End If
        entered = True
    End Sub
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If loadedpage Then
            ' Views 1 and 2 make the cells read-only, matching catchkeys, which ignores keys
            ' outside view 0.
            If ComboBox1.SelectedIndex = 0 Then 'inc fuel
                view = 0
                Dim x As Integer
                For x = 0 To 251
                    Buttons(x).ReadOnly = False
                Next
            ElseIf ComboBox1.SelectedIndex = 1 Then 'time
                view = 1
                Dim x As Integer
                For x = 0 To 251
                    Buttons(x).ReadOnly = True
                Next
            Else
                view = 2 'duty cycle
                Dim x As Integer
                For x = 0 To 251
                    Buttons(x).ReadOnly = True
                Next
            End If
            ' Reloads the cells in the new view's units, then rebuilds min and max from the shown
            ' text; CInt accepts two-decimal text such as "50.00".
            copydatain()
            max = 0
            min = 255
            Dim y As Integer
            For y = 0 To 251
                If CInt(Buttons(y).Text) > max Then max = CInt(Buttons(y).Text)
                If CInt(Buttons(y).Text) < min Then min = CInt(Buttons(y).Text)
            Next
            If loadedpage Then CheckColours()
            Buttons(keysitey * 18 + keysitex).Focus()
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Creates the 3D view once and reuses it while it is open; closed3dfuel2 clears the flag,
        ' so the next click creates a new one.
        If Not showingfuel23d Then
            fuel23dform = New Fuel23d
            fuel23dform.MdiParent = Me.MdiParent
            fuel23dform.Show()
            showingfuel23d = True
        Else
            fuel23dform.BringToFront()
        End If
        Buttons(keysitey * 18 + keysitex).Focus()
    End Sub
    Private Sub closed3dfuel2() Handles fuel23dform.closedform
        showingfuel23d = False
    End Sub
    ''' <summary>
    ''' Keys pressed in the 3D view drive this grid through catchkeys, so PageUp and the arrow keys
    ''' work from there too.
    ''' </summary>
    Private Sub kp3dfuel2(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fuel23dform.keypressed
        catchkeys(sender, e)
    End Sub
    ''' <summary>
    ''' Unchecking clears the trail by repainting every cell plain green, including any yellow
    ''' selection; moveblob restores the key cell's blue on its next tick.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked Then
            powerenable = True
        Else
            powerenable = False
            Dim x As Integer
            For x = 0 To 251
                Buttons(x).BackColor = Color.FromArgb(152, 251, 152)
                Buttons(x).ForeColor = Color.Black
            Next
        End If
        entered = True
    End Sub

End Class
