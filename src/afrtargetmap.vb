''' <summary>
''' Shows the 252 AFR target values held in page8 as a grid of text cells, 18 columns by 14 rows,
''' and labels its axes from page5. Each raw value is shown as the ratio 10 + raw * 0.0392 and
''' converted back the same way. Arrow keys move a blue cursor cell, PageUp and PageDown step that
''' cell and send it through a worker thread, Enter checks and sends the whole grid, and S or the
''' burn button checks it and raises Burn. A mouse drag paints a yellow rectangle of cells, and the
''' mapadjustAFR form then sets, raises or lowers those cells. A background thread runs moveblob on
''' the window thread every 35 ms, which moves a marker and crosshair ticks to the live rpm and load
''' position and repaints the cursor, leaving yellow cells alone.
''' </summary>
Public Class afrtargetmap

    'for writing back values
    Public Event Write() 'used to send data to main injbase form
    ''' <summary>
    ''' Raised only by Button1456_Click, after every cell has passed the 10.0-19.9 check and been
    ''' converted into page8.
    ''' </summary>
    Public Event Burn() 'used to send data to main injbase form
    ''' <summary>
    ''' Raised at the end of closecode, after any open 3D and adjust forms have been closed.
    ''' </summary>
    Public Event ClosedForm()
    ''' <summary>
    ''' Raised from gosend on its worker thread, so its handlers run on that thread, between the
    ''' conversion and the 3D refresh.
    ''' </summary>
    Public Event writeafrbyte()

    'new 3d graphs
    Private WithEvents afr3dform As targetafr3d
    ''' <summary>
    ''' True while afr3dform is open; Button1_Click sets it and closed3dafr clears it, and afr3dform
    ''' is only called while it is true.
    ''' </summary>
    Dim showingafr3d As Boolean = False

    'Init map adjust form
    Private WithEvents mapadjustform As mapadjustAFR
    ''' <summary>
    ''' True while mapadjustform is open; it also makes CheckColours keep the yellow selection.
    ''' </summary>
    Dim showingmapadjustform As Boolean = False

    'mouse draggin events
    Dim dragging As Boolean = False
    ''' <summary>
    ''' Set once the pointer has moved the selection by at least one cell. pressup opens the adjust
    ''' form only when it is set, X_Click ignores clicks while it is set, and closedmapadjust clears
    ''' it.
    ''' </summary>
    Dim dragged As Boolean = False
    ''' <summary>
    ''' Index of the moving corner of the drag rectangle; startdragsite is the fixed corner, where
    ''' the button went down.
    ''' </summary>
    Dim dragsite As Integer
    Dim startdragsite As Integer

    'new mouse drag x & y
    Dim rowctr As Integer = 0
    ''' <summary>
    ''' rowctr and colctr are the pixel offsets of the dragsite cell from the pressed cell, 42 per
    ''' column across and 22 per row. colctr falls as the selection moves up a row. moveover
    ''' compares the pointer position against them, and that position stays relative to the pressed
    ''' cell because the pressed cell keeps the mouse capture.
    ''' </summary>
    Dim colctr As Integer = 0

    ''' <summary>
    ''' Builds the cells and the crosshair, fills the axes and cells from page5 and page8, then
    ''' starts the tracer thread last, because moveblob needs the cells and lines to exist.
    ''' </summary>
    Private Sub afrtargetmap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Main Map Code
        Dim i, x, column, yoffset As Integer
        yoffset = -40
        ' Cell x sits at row x \ 18 and column x Mod 18, so index = row * 18 + column, as every
        ' other method uses; row 0 is drawn at the bottom.
        For x = 0 To 251 'init main 252 text boxes to zero
            changedsite(x) = False
            Buttons(x) = New sites
            column = x Mod 18
            ' Assigning to an Integer rounds, and the 0.49 shift turns that into a whole-row
            ' division: x = 17 gives 0.454, which is row 0, and x = 18 gives 0.51, which is row 1.
            ' The same expression gives row numbers throughout.
            i = (x / 18) - 0.49
            With Buttons(x)
                ' With yoffset at -40, row 0 has top 342 and row 13 has top 342 - 13 * 22 =
                ' 56. Columns step 42 px from left 84, so cell (row, col) is drawn at (84 + 42 *
                ' col, 342 - 22 * row).
                .Width = 40 : .Height = 20 : .Top = 302 - i * 22 - yoffset
                .Left = 84 + column * 42 : .Tag = x : .Text = "0" : .MaxLength = 3 : .TextAlign = HorizontalAlignment.Center : .TabIndex = x + 3
                ' All 252 cells share the same four handlers; each handler finds its cell by
                ' comparing the sender against Buttons.
                AddHandler .Click, AddressOf Me.X_Click
                AddHandler .MouseDown, AddressOf pressdown
                AddHandler .MouseMove, AddressOf moveover
                AddHandler .MouseUp, AddressOf pressup
                .BorderStyle = BorderStyle.FixedSingle
            End With
        Next
        GroupBox1.Controls.AddRange(Buttons)

        ' The cells are raised above the other GroupBox1 controls, and the tick lines added next
        ' are then raised above the cells.
        For x = 0 To 251
            Buttons(x).BringToFront()
        Next

        'Checklines
        'lines(0) = Horizontal line
        lines(0) = New Panel
        lines(0).BackColor = System.Drawing.Color.FromArgb(0, 0, 0)
        ' These are the start positions of the eight crosshair ticks around cell (0, 0), which
        ' spans x 84-124 and y 342-362. The horizontal ticks sit just left and right of it at y
        ' 350, and the vertical ticks just above and below it at x 103-104. moveblob moves them
        ' from the first tick on.
        lines(0).Left = 79
        lines(0).Top = 350
        lines(0).Width = 5
        lines(0).Height = 3
        'lines(1) = Vertical Line
        lines(1) = New Panel
        lines(1).BackColor = System.Drawing.Color.FromArgb(0, 0, 0)
        lines(1).Left = 103
        lines(1).Top = 337
        lines(1).Width = 3
        lines(1).Height = 5

        'lines(2) = Horizontal line
        lines(2) = New Panel
        lines(2).BackColor = System.Drawing.Color.FromArgb(0, 0, 0)
        lines(2).Left = 124
        lines(2).Top = 350
        lines(2).Width = 5
        lines(2).Height = 3
        'lines(3) = Vertical Line
        lines(3) = New Panel
        lines(3).BackColor = System.Drawing.Color.FromArgb(0, 0, 0)
        lines(3).Left = 103
        lines(3).Top = 362
        lines(3).Width = 3
        lines(3).Height = 5

        'lines(4) = Vertical line below trace blob
        lines(4) = New Panel
        lines(4).BackColor = System.Drawing.Color.FromArgb(0, 0, 0)
        lines(4).Left = 104
        lines(4).Top = 362
        lines(4).Width = 1
        lines(4).Height = 7
        'lines(5) = Horizontal line
        lines(5) = New Panel
        lines(5).BackColor = System.Drawing.Color.FromArgb(0, 0, 0)
        lines(5).Left = 124
        lines(5).Top = 351
        lines(5).Width = 7
        lines(5).Height = 1
        'lines(6) = Vertical line above trace blob
        lines(6) = New Panel
        lines(6).BackColor = System.Drawing.Color.FromArgb(0, 0, 0)
        lines(6).Left = 104
        lines(6).Top = 335
        lines(6).Width = 1
        lines(6).Height = 7
        'lines(7) = Horizontal line below
        lines(7) = New Panel
        lines(7).BackColor = System.Drawing.Color.FromArgb(0, 0, 0)
        lines(7).Left = 77
        lines(7).Top = 351
        lines(7).Width = 7
        lines(7).Height = 1
        GroupBox1.Controls.AddRange(lines)

        'Set checklines 0-7 above the grid
        lines(0).BringToFront()
        lines(1).BringToFront()
        lines(2).BringToFront()
        lines(3).BringToFront()
        lines(4).BringToFront()
        lines(5).BringToFront()
        lines(6).BringToFront()
        lines(7).BringToFront()
        ' Panel3 is the marker that moveblob places at the live cell; Panel4 follows it along the
        ' top edge and Panel5 along the left edge.
        Panel3.Visible = True
        Panel4.Visible = True
        Panel5.Visible = True

        ' The axis labels go in before the cells. min and max below are read from the cell text,
        ' so they need copydatain to have run first.
        copyaxissitesin()
        copydatain()

        For i = 0 To 251
            ' CInt rounds, so min and max hold whole ratios: "14.7" counts as 15.
            If CInt(Buttons(i).Text) > max Then
                max = CInt(Buttons(i).Text)
            End If
            If CInt(Buttons(i).Text) < min Then
                min = CInt(Buttons(i).Text)
            End If
        Next
        ' Errors here are dropped, so a failed colour pass does not stop the tracer from starting.
        Try
            CheckColours()
        Catch
        End Try

        ' The thread is a background thread, so it ends with the application instead of keeping it
        ' open.
        t = New Threading.Thread(AddressOf tracer)
        t.IsBackground = True
        t.Start()
        loadedpage = True
    End Sub

    ''' <summary>
    ''' Closes any open 3D or adjust form and clears its flag, then tells the owner that this form
    ''' is closing.
    ''' </summary>
    Sub closecode()
        If showingafr3d Then afr3dform.Close() : showingafr3d = False
        If showingmapadjustform Then mapadjustform.Close() : showingmapadjustform = False
        RaiseEvent ClosedForm()
    End Sub

    ''' <summary>
    ''' Starts a possible drag: the pressed cell becomes both corners of a one-cell yellow
    ''' rectangle. moveover decides whether it turns into a drag.
    ''' </summary>
    Sub pressdown(ByVal Sender As Object, ByVal E As MouseEventArgs)
        Dim a As Integer
        For a = 0 To 251
            If Sender Is Buttons(a) Then
                dragsite = a
                startdragsite = a
                Buttons(a).BackColor = Color.Yellow : Buttons(a).ForeColor = Color.Black
                Exit For
            End If
        Next
        dragging = True
    End Sub

    ''' <summary>
    ''' Grows or shrinks the yellow rectangle by one cell as the pointer leaves the dragsite cell.
    ''' Each step paints the spanned cells of the new column or row yellow, and on a move back
    ''' toward the start it resets the column or row left behind. Horizontal and vertical steps are
    ''' checked separately, so one move event can step both ways.
    ''' </summary>
    Sub moveover(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If dragging Then
            Dim site, xpos, ypos As Integer

            xpos = e.X
            ypos = e.Y

            ' Cells are 40 pixels wide, so the pointer has passed the right edge of the dragsite
            ' cell once X exceeds 40 + rowctr. Column 17 is the right limit.
            If xpos > 40 + rowctr And dragsite Mod 18 < 17 Then
                'vertical move (mouse is moving right)
                'Fill in blank spaces with yellow tags (as site is moving first row right)
                For site = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                    ' Paints column dragsite + 1 across the rows between the start and dragsite.
                    ' Only one of the two loops runs, because the other has a negative bound,
                    ' unless both corners are in the same row. E.g. with start 20 (row 1) and
                    ' dragsite 56 (row 3), this loop paints 57, 39 and 21.
                    Buttons((dragsite + 1) - (18 * site)).BackColor = Color.Yellow
                Next
                'Same again for lower rows
                For site = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                    ' Paints the same column when dragsite is on or below the start row, stepping
                    ' up through the rows by +18.
                    Buttons((dragsite + 1) + (18 * site)).BackColor = Color.Yellow
                Next

                Buttons(dragsite + 1).BackColor = Color.Yellow

                dragged = True
                ' dragsite moves one column right, and rowctr moves one cell pitch: 40 pixels of
                ' cell plus the 2-pixel gap.
                dragsite += 1
                rowctr += 42
                ' If the new column is still on or left of the start column, the rectangle has
                ' shrunk, so the column just left, dragsite - 1, goes back to the normal colour.
                If (dragsite Mod 18) <= (startdragsite Mod 18) Then
                    'Fill back colour
                    For site = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                        Buttons((dragsite - 1) - (18 * site)).BackColor = Color.FromArgb(200, 200, 255)
                    Next
                    For site = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                        Buttons((dragsite - 1) + (18 * site)).BackColor = Color.FromArgb(200, 200, 255)
                    Next
                End If

            ElseIf xpos < (-9 + rowctr) And dragsite Mod 18 > 0 Then
                'vertical move (mouse is moving left)
                'Fill in blank spaces with yellow tags (as site is moving first row left)
                For site = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                    ' A left step needs X below rowctr - 9, which is 7 pixels inside the cell to
                    ' the left; column 0 is the limit. The painting mirrors the right step, using
                    ' dragsite - 1.
                    Buttons((dragsite - 1) - (18 * site)).BackColor = Color.Yellow
                Next
                'Same again for lower rows
                For site = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                    Buttons((dragsite - 1) + (18 * site)).BackColor = Color.Yellow
                Next

                Buttons(dragsite - 1).BackColor = Color.Yellow

                dragged = True
                dragsite -= 1
                rowctr -= 42
                ' When the new column is on or right of the start column, the column left behind,
                ' dragsite + 1, is cleared.
                If (dragsite Mod 18) >= (startdragsite Mod 18) Then
                    'Fill back colour
                    For site = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                        Buttons((dragsite + 1) - (18 * site)).BackColor = Color.FromArgb(200, 200, 255)
                    Next
                    For site = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                        Buttons((dragsite + 1) + (18 * site)).BackColor = Color.FromArgb(200, 200, 255)
                    Next
                End If

            End If
            ' Row 13 is the top row. A Y above colctr - 5 puts the pointer above the dragsite
            ' cell, so the selection moves up one row, which adds 18 to the index.
            If ypos < (-5 + colctr) And CInt((dragsite / 18) - 0.49) < 13 Then
                'horizontal move
                For site = 0 To (dragsite Mod 18) - (startdragsite Mod 18)

                    ' Paints the new row across the columns between the start and dragsite. As
                    ' with the column loops, only the loop whose bound is not negative runs,
                    ' unless both corners are in the same column.
                    Buttons((dragsite + 18) - site).BackColor = Color.Yellow
                Next
                For site = 0 To (startdragsite Mod 18) - (dragsite Mod 18)
                    Buttons((dragsite + 18) + site).BackColor = Color.Yellow
                Next
                dragged = True
                dragsite = dragsite + 18
                ' colctr falls by the 22-pixel row pitch, because higher rows are drawn higher on
                ' screen.
                colctr -= 22

                ' When the new row is still on or below the start row, the row just left, dragsite
                ' - 18, is cleared.
                If CInt((dragsite / 18) - 0.49) <= CInt((startdragsite / 18) - 0.49) Then
                    'fill back colour
                    For site = 0 To (dragsite Mod 18) - (startdragsite Mod 18)
                        Buttons((dragsite - 18) - site).BackColor = Color.FromArgb(200, 200, 255)
                    Next
                    For site = 0 To (startdragsite Mod 18) - (dragsite Mod 18)
                        Buttons((dragsite - 18) + site).BackColor = Color.FromArgb(200, 200, 255)
                    Next
                End If

            ElseIf ypos > (19 + colctr) And CInt((dragsite / 18) - 0.49) > 0 Then
                'horizontal move
                For site = 0 To (dragsite Mod 18) - (startdragsite Mod 18)
                    ' A downward step needs Y past colctr + 19, the bottom of the 20-pixel cell;
                    ' row 0 is the limit.
                    Buttons((dragsite - 18) - site).BackColor = Color.Yellow
                Next
                For site = 0 To (startdragsite Mod 18) - (dragsite Mod 18)
                    Buttons((dragsite - 18) + site).BackColor = Color.Yellow
                Next
                dragged = True
                dragsite = dragsite - 18
                colctr += 22
                ' Clears the row just left, dragsite + 18, when the new row is on or above the
                ' start row.
                If CInt((dragsite / 18) - 0.49) >= CInt((startdragsite / 18) - 0.49) Then
                    'fill back colour
                    For site = 0 To (dragsite Mod 18) - (startdragsite Mod 18)
                        Buttons((dragsite + 18) - site).BackColor = Color.FromArgb(200, 200, 255)
                    Next
                    For site = 0 To (startdragsite Mod 18) - (dragsite Mod 18)
                        Buttons((dragsite + 18) + site).BackColor = Color.FromArgb(200, 200, 255)
                    Next
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' A release after a drag resets the counters and opens or raises the adjust form, which works
    ''' on the yellow cells. Either way, focus then returns to the cursor cell.
    ''' </summary>
    Sub pressup(ByVal sender As Object, ByVal e As MouseEventArgs)
        If dragged Then
            rowctr = 0
            colctr = 0
            dragging = False
            If showingmapadjustform = False Then
                mapadjustform = New mapadjustAFR
                mapadjustform.MdiParent = Me.MdiParent
                mapadjustform.Show()
                showingmapadjustform = True
            Else
                mapadjustform.BringToFront()
            End If
        End If

        Buttons(keysitey * 18 + keysitex).Focus()
        Buttons(keysitey * 18 + keysitex).SelectAll()
    End Sub

    ''' <summary>
    ''' Runs when the adjust form closes. Every cell loses its colour, the cursor cell included, and
    ''' the next moveblob tick repaints the cursor blue.
    ''' </summary>
    Private Sub closedmapadjust() Handles mapadjustform.closedform
        showingmapadjustform = False
        For i As Integer = 0 To 251
            Buttons(i).BackColor = Color.FromArgb(200, 200, 255)
        Next
        dragged = False
    End Sub

    ''' <summary>
    ''' Applies the adjust form's value to every yellow cell: func 0 sets it, 1 adds it and 2
    ''' subtracts it. Any other func changes no cell but still sends the grid.
    ''' </summary>
    Private Sub changevalmapadjust(ByVal func As Integer, ByVal val As Decimal) Handles mapadjustform.changeval
        Try
        For i As Integer = 0 To 251
            If Buttons(i).BackColor.Equals(Color.Yellow) Then
                If func = 0 Then
                    Buttons(i).Text = val
                ElseIf func = 1 Then
                    ' Text += adds numerically, reading the string as a Double. Results at or over
                    ' 20 become 19.9: e.g. 19.5 + 0.6 = 20.1 gives 19.9.
                    If CDbl(Buttons(i).Text) + CDbl(val) < 20 Then
                        Buttons(i).Text += CDbl(val)
                    Else
                        Buttons(i).Text = 19.9
                    End If

                ElseIf func = 2 Then
                    ' A result at or under 9.9 becomes 10: e.g. 10.3 - 0.5 = 9.8 gives 10.
                    If CDbl(Buttons(i).Text) - CDbl(val) > 9.9 Then
                        Buttons(i).Text -= CDbl(val)
                    Else
                        Buttons(i).Text = 10
                    End If
                End If
            End If
        Next
        ' The whole grid is converted and sent, not just the yellow cells.
        senddataout()
        RaiseEvent Write()
        If showingafr3d = True Then afr3dform.update3d()
        Catch ex As Exception
            ' A cell that is not a number, a blank one included, stops the adjustment.
            MessageBox.Show("AFR value must be 10.0 - 19.9", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the background thread that Load starts. moveblob touches controls, so it has to run
    ''' on the window thread, hence Invoke.
    ''' </summary>
    Sub tracer()
        Try
            Dim moveinvoker As New MethodInvoker(AddressOf moveblob)
            While True
                System.Threading.Thread.Sleep(35)
                ' Invoke blocks this thread until moveblob finishes, so ticks never pile up. Once
                ' the form is gone, Invoke throws and the empty Catch ends the loop.
                Invoke(moveinvoker)
            End While
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Moves the marker and the ticks to the live bins rpmbin and loadbin. The crosshair is
    ''' interpolated between bin centres from rpm and from tps or map. The live cell and the cursor
    ''' cell are then repainted.
    ''' </summary>
    Private Sub moveblob()
        'MoveBlob
        Dim blobx, bloby, line1x, line2y As Integer

        ' The marker sits 2 pixels left of and above the live cell. E.g. rpmbin 3 and loadbin 2
        ' give (208, 296) for a cell at (210, 298).
        blobx = 82 + (rpmbin * 42)
        bloby = 340 - loadbin * 22
        'Place blob at set position
        Panel3.SetBounds(blobx, bloby, Panel3.Width, Panel3.Height)
        Panel4.SetBounds(blobx - 80, 2, 44, 24)
        Panel5.SetBounds(2, bloby - 52, 32, 24)

        'Checklines
        'Vertical Line moves across (through rpmbin corresponding to rpm)
        If rpmbin = 17 Then
            ' For the last column the line goes at its centre, 103 + 42 * 17 = 817, with no
            ' interpolation because there is no next bin.
            line1x = 817
        Else
            ' page5(141) onward hold the rpm bins divided by 50, as copyaxissitesin shows.
            If rpm / 50 < page5(141) Then 'if rpm less than first rpm bin.. draw
                line1x = 103
            Else
                ' Adds the fraction of the way from this bin to the next. E.g. with rpmbin 2, bins
                ' of 40 and 60 (2000 and 3000 rpm) and rpm 2500, the fraction is (50 - 40) / 20 =
                ' 0.5, so x = 103 + 84 + 21 = 208.
                line1x = 103 + (42 * rpmbin) + (42 * (((rpm / 50) - page5(141 + rpmbin)) / (page5(142 + rpmbin) - page5(141 + rpmbin))))
            End If
        End If
        'lines(1) = Vertical Line
        lines(1).SetBounds((line1x), 337 - (loadbin * 22), 3, 5)
        'lines(3) = Vertical Line
        lines(3).SetBounds((line1x), 362 - (loadbin * 22), 3, 5)

        'lines(6) = Vertical line above trace blob
        lines(6).SetBounds((line1x + 1), 335 - (loadbin * 22), 1, 7)
        'lines(4) = Vertical line below trace blob
        lines(4).SetBounds((line1x + 1), 362 - (loadbin * 22), 1, 7)

        'Horizontal line moves up down (through loadbin corresponding to load)
        If page5(71) <> 0 Then
            ' On the TPS load axis, page5(2) to page5(15) hold the 14 load bins in row order.
            If tps < page5(2) Then 'if tps less than first load bin.. draw
                line2y = 350
            ElseIf tps > page5(15) Or loadbin = 13 Then
                ' 64 is row 13's line position, 350 - 22 * 13.
                line2y = 64
            Else
                ' E.g. loadbin 3, bins of 60 and 80 and tps 70 give 350 - 66 - 11 = 273.
                line2y = 350 - (22 * loadbin) - (22 * ((tps - page5(2 + loadbin)) / (page5(3 + loadbin) - page5(2 + loadbin))))
            End If
        ElseIf page5(29) = 0 Then
            ' On the MAP axis the bins are compared in kPa, using the same scaling copyaxissitesin
            ' uses for the labels; page5(29) picks the scaling.
            If map < (0.41 * page5(2) - 1.0165) Then 'if map less than first load bin.. draw
                line2y = 350
            ElseIf map > (0.41 * page5(15) - 1.0165) Or loadbin = 13 Then
                line2y = 64
            Else
                line2y = 350 - (22 * loadbin) - (22 * ((map - (0.41 * page5(2 + loadbin) - 1.0165)) / ((0.41 * page5(3 + loadbin) - 1.0165) - (0.41 * page5(2 + loadbin) - 1.0165))))
            End If
        ElseIf page5(29) = 1 Then
            ' The scale and offset here are about twice those of the first scaling.
            If map < (0.8201 * page5(2) - 2.033) Then 'if map less than first load bin.. draw
                line2y = 350
            ElseIf map > (0.8201 * page5(15) - 2.033) Or loadbin = 13 Then
                line2y = 64
            Else
                line2y = 350 - (22 * loadbin) - (22 * ((map - (0.8201 * page5(2 + loadbin) - 2.033)) / ((0.8201 * page5(3 + loadbin) - 2.033) - (0.8201 * page5(2 + loadbin) - 2.033))))
            End If
        Else
            ' Any page5(29) other than 0 or 1 gets this third scaling, about three times the
            ' first.
            If map < (1.2301 * page5(2) - 3.0495) Then 'if map less than first load bin.. draw
                line2y = 350
            ElseIf map > (1.2301 * page5(15) - 3.0495) Or loadbin = 13 Then
                line2y = 64
            Else
                line2y = 350 - (22 * loadbin) - (22 * ((map - (1.2301 * page5(2 + loadbin) - 3.0495)) / ((1.2301 * page5(3 + loadbin) - 3.0495) - (1.2301 * page5(2 + loadbin) - 3.0495))))
            End If
        End If

        'lines(0) = Horizontal line
        lines(0).SetBounds((79 + (rpmbin * 42)), (line2y), 5, 3)
        'lines(2) = Horizontal line
        lines(2).SetBounds((124 + (rpmbin * 42)), (line2y), 5, 3)

        'lines(7) = Horizontal line below
        lines(7).SetBounds((77 + (rpmbin * 42)), (line2y) + 1, 7, 1)
        'lines(5) = Horizontal line
        lines(5).SetBounds((124 + (rpmbin * 42)), (line2y) + 1, 7, 1)

        ' Without power mode, the cell the cursor left is restored. With it, both the left cell
        ' and the live cell are darkened, so a trail of visited cells builds up until power mode
        ' is switched off. Yellow cells are not recoloured here.
        If Not powerenable Then
            If Not Buttons(prevkeysitey * 18 + prevkeysitex).BackColor.Equals(Color.Yellow) Then
                Buttons(prevkeysitey * 18 + prevkeysitex).BackColor = Color.FromArgb(200, 200, 255) : Buttons(prevkeysitey * 18 + prevkeysitex).ForeColor = Color.Black
            End If
        Else
            If Not Buttons(prevkeysitey * 18 + prevkeysitex).BackColor.Equals(Color.Yellow) Then
                Buttons(prevkeysitey * 18 + prevkeysitex).BackColor = Color.FromArgb(100, 100, 155) : Buttons(prevkeysitey * 18 + prevkeysitex).ForeColor = Color.Black
            End If
            If Not Buttons(loadbin * 18 + rpmbin).BackColor.Equals(Color.Yellow) Then
                Buttons(loadbin * 18 + rpmbin).BackColor = Color.FromArgb(100, 100, 155)
            End If
        End If
        ' With trace on, the cursor follows the live cell, so keyboard edits apply to it.
        If traceenable = True Then keysitey = loadbin : keysitex = rpmbin
        ' A cursor move from any source sets entered, so the focus step below follows it.
        If prevkeysitey <> keysitey Or prevkeysitex <> keysitex Then entered = True
        prevkeysitey = keysitey : prevkeysitex = keysitex
        ' The cursor is painted last, so its blue wins over the trail colour when both fall on the
        ' same cell.
        If Not Buttons(keysitey * 18 + keysitex).BackColor.Equals(Color.Yellow) Then Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue : Buttons(keysitey * 18 + keysitex).ForeColor = Color.White

        ' Focus moves to the cursor cell only while the form or one of its cells has focus, so
        ' this timer-driven repaint does not pull focus from other windows.
        If entered And Me.ContainsFocus Then
            Buttons(keysitey * 18 + keysitex).Focus()
            Buttons(keysitey * 18 + keysitex).SelectAll()
            entered = False
        End If
    End Sub

    ''' <summary>
    ''' Focus entering the form asks moveblob to put focus on the cursor cell.
    ''' </summary>
    Private Sub afrtargetmap_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        entered = True
    End Sub

    ''' <summary>
    ''' Moves the cursor to the clicked cell. After a drag, clicks are ignored until the adjust form
    ''' closes, because dragged stays set until then.
    ''' </summary>
    Sub X_Click(ByVal Sender As Object, ByVal E As EventArgs)
        If Not dragged Then
            Dim a As Integer
            For a = 0 To 251
                If Sender Is Buttons(a) Then
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(200, 200, 255) : Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                    keysitex = a Mod 18
                    ' Uses the same rounding as Load: a = 40 gives 2.22 - 0.49 = 1.73, which is
                    ' row 2.
                    keysitey = (a / 18) - 0.49
                    ' entered makes the next moveblob tick focus this cell.
                    prevkeysitex = keysitex : prevkeysitey = keysitey : entered = True
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue : Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
                    Buttons(keysitey * 18 + keysitex).SelectAll()
                    Exit For
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Handles the form's KeyPress. S or s burns; every other key except digits and Backspace is
    ''' dropped, the decimal point included.
    ''' </summary>
    Private Sub catchkeys2(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        'only accept numbers
        If e.KeyChar = "s" Or e.KeyChar = "S" Then
            ' e is passed as the EventArgs, and the click handler does not read it.
            Button1456_Click(Button1456, e)
            e.Handled = True
        Else

            If Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = ControlChars.Back) Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on its own thread, so the cells and the 3D view are read and drawn on the window
    ''' thread through Invoke. A step made while the byte goes out sets resend, and the loop sends
    ''' again; the window thread reopens the gate, so no step falls between.
    ''' </summary>
    Sub gosend()
        Try
            Do
                Me.Invoke(New MethodInvoker(AddressOf senddataout))
                ' writeafrbyte is raised here, on the worker thread, between the two Invokes.
                RaiseEvent writeafrbyte()
                Me.Invoke(New MethodInvoker(Sub()
                                                If showingafr3d = True Then afr3dform.update3d()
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
    ''' Handles the form's KeyDown, and also keys from the 3D view through kp3dafr. Enter checks and
    ''' sends the grid, PageUp and PageDown step the cursor cell by 0.1 and send it in the
    ''' background, and the arrow keys move the cursor after checking the cell being left.
    ''' </summary>
    Public Sub catchkeys(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'catch key presses arrow keys and page up/down
        If e.KeyCode = Keys.Enter Then
            Try
                ' min and max are rebuilt from the cells on each Enter.
                max = 0 : min = 255
                changedsite(keysitey * 18 + keysitex) = True
                Dim x As Integer
                For x = 0 To 251
                    ' A blank cell takes back its stored value instead of failing.
                    If Buttons(x).Text = "" Then Buttons(x).Text = FormatNumber(10 + page8(x) * 0.0392, 1)
                    ' Any other cell text that CDbl cannot read throws here and shows the range
                    ' message.
                    If CDbl(Buttons(x).Text) > max Then
                        ' CInt rounds, so "14.7" becomes 15. Because this is an ElseIf, a cell
                        ' that raises max is not also checked against min.
                        max = CInt(Buttons(x).Text)
                    ElseIf CDbl(Buttons(x).Text) < min Then
                        min = CInt(Buttons(x).Text)
                    End If

                    ' The first out-of-range cell is restored from page8, and the throw skips the
                    ' send, so nothing is sent. Cells after it stay unchecked until the next
                    ' Enter.
                    If CDbl(Buttons(x).Text) > 19.9 Or CDbl(Buttons(x).Text) < 10 Then
                        Buttons(x).Text = FormatNumber(10 + page8(x) * 0.0392, 1)
                        Throw New ArgumentException("Exception")
                    End If
                Next
                ' Reached only when all 252 cells have passed; senddataout then rewrites all of
                ' page8.
                senddataout()
                RaiseEvent Write()
                CheckColours()
                If showingafr3d = True Then afr3dform.update3d()

            Catch ex As Exception
                MessageBox.Show("AFR value must be 10.0 - 19.9", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try

        ElseIf e.KeyCode = Keys.PageUp Then
            Try
                ' Steps stop at the range ends, so a cell at 19.9 or above is left as it is.
                ' FormatNumber keeps one decimal, so 14.7 steps to 14.8.
                If CDbl(Buttons(keysitey * 18 + keysitex).Text) < 19.9 Then
                    Buttons(keysitey * 18 + keysitex).Text = FormatNumber(CDbl(Buttons(keysitey * 18 + keysitex).Text) + 0.1, 1)
                    changedsite(keysitey * 18 + keysitex) = True
                    If CDbl(Buttons(keysitey * 18 + keysitex).Text) > max Then
                        max = CInt(Buttons(keysitey * 18 + keysitex).Text)
                    End If
                    ' writtencheck allows one send at a time. Steps made while gosend is running
                    ' change the text and set resend, and gosend sends again.
                    If writtencheck Then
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

        ElseIf e.KeyCode = Keys.PageDown Then
            Try
                ' The same step downward, stopping at 10. Text that is not a number throws and is
                ' ignored, leaving the cell unchanged.
                If CDbl(Buttons(keysitey * 18 + keysitex).Text) > 10 Then
                    Buttons(keysitey * 18 + keysitex).Text = FormatNumber(CDbl(Buttons(keysitey * 18 + keysitex).Text) - 0.1, 1)
                    changedsite(keysitey * 18 + keysitex) = True
                    If CDbl(Buttons(keysitey * 18 + keysitex).Text) < min Then min = CInt(Buttons(keysitey * 18 + keysitex).Text)
                    If writtencheck Then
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

        ElseIf e.KeyCode = Keys.Right Then
            Try
                If keysitex < 17 Then
                    ' The cell being left is checked first, and an out-of-range value is put back
                    ' from page8. Text that CDbl cannot read throws to the Catch, which also
                    ' restores it from page8 and leaves the cursor where it is.
                    If CDbl(Buttons(keysitey * 18 + keysitex).Text) > 19.9 Or CDbl(Buttons(keysitey * 18 + keysitex).Text) < 10 Then
                        Buttons(keysitey * 18 + keysitex).Text = FormatNumber(10 + page8(keysitey * 18 + keysitex) * 0.0392, 1)
                    End If

                    'cell = increases by one
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(200, 200, 255) : Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                    keysitex += 1
                    ' entered asks the next moveblob tick to focus and select the new cell.
                    prevkeysitex = keysitex : entered = True
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue : Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
                End If
                Buttons(keysitey * 18 + keysitex).Focus()
                Buttons(keysitey * 18 + keysitex).SelectAll()
            Catch
                Buttons(keysitey * 18 + keysitex).Text = FormatNumber(10 + page8(keysitey * 18 + keysitex) * 0.0392, 1)
            End Try

        ElseIf e.KeyCode = Keys.Left Then
            Try
                If keysitex > 0 Then
                    If CDbl(Buttons(keysitey * 18 + keysitex).Text) > 19.9 Or CDbl(Buttons(keysitey * 18 + keysitex).Text) < 10 Then
                        Buttons(keysitey * 18 + keysitex).Text = FormatNumber(10 + page8(keysitey * 18 + keysitex) * 0.0392, 1)
                    End If
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(200, 200, 255) : Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                    keysitex -= 1
                    prevkeysitex = keysitex : entered = True
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue : Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
                    Buttons(keysitey * 18 + keysitex).Focus()
                End If
                Buttons(keysitey * 18 + keysitex).SelectAll()
            Catch
                Buttons(keysitey * 18 + keysitex).Text = FormatNumber(10 + page8(keysitey * 18 + keysitex) * 0.0392, 1)
            End Try

        ElseIf e.KeyCode = Keys.Up Then
            Try
                ' Rows run from minloadsite 0 at the bottom to maxloadsite 13 at the top, so Up
                ' adds 1 to the row.
                If keysitey < maxloadsite Then
                    If CDbl(Buttons(keysitey * 18 + keysitex).Text) > 19.9 Or CDbl(Buttons(keysitey * 18 + keysitex).Text) < 10 Then
                        Buttons(keysitey * 18 + keysitex).Text = FormatNumber(10 + page8(keysitey * 18 + keysitex) * 0.0392, 1)
                    End If
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(200, 200, 255) : Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                    keysitey += 1
                    prevkeysitey = keysitey : entered = True
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue : Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
                    Buttons(keysitey * 18 + keysitex).Focus()
                End If
                Buttons(keysitey * 18 + keysitex).SelectAll()
            Catch
                Buttons(keysitey * 18 + keysitex).Text = FormatNumber(10 + page8(keysitey * 18 + keysitex) * 0.0392, 1)
            End Try

        ElseIf e.KeyCode = Keys.Down Then
            Try
                ' Down lowers the row toward minloadsite.
                If keysitey > minloadsite Then
                    If CDbl(Buttons(keysitey * 18 + keysitex).Text) > 19.9 Or CDbl(Buttons(keysitey * 18 + keysitex).Text) < 10 Then
                        Buttons(keysitey * 18 + keysitex).Text = FormatNumber(10 + page8(keysitey * 18 + keysitex) * 0.0392, 1)
                    End If
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(200, 200, 255) : Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                    keysitey -= 1
                    prevkeysitey = keysitey : entered = True
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue : Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
                    Buttons(keysitey * 18 + keysitex).Focus()
                    Buttons(keysitey * 18 + keysitex).SelectionStart = 1
                End If
                Buttons(keysitey * 18 + keysitex).SelectAll()
            Catch ex As Exception
                Buttons(keysitey * 18 + keysitex).Text = FormatNumber(10 + page8(keysitey * 18 + keysitex) * 0.0392, 1)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Burn requires every cell to read as a number from 10.0 to 19.9. The first out-of-range cell
    ''' is restored from page8, and either kind of failure shows the message, so nothing is sent or
    ''' burned.
    ''' </summary>
    Private Sub Button1456_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1456.Click
        Try
            'loop to find out if field is good before burning
            For i = 0 To 251
                If CDbl(Buttons(i).Text) > 19.9 Or CDbl(Buttons(i).Text) < 10 Then
                    Buttons(i).Text = FormatNumber(10 + page8(i) * 0.0392, 1)
                    Throw New ArgumentException("Exception")
                End If
            Next
            ' The cells are written to page8 before Burn is raised, so the burn uses the values on
            ' screen.
            senddataout()
            For i = 0 To 251
                ' The converted values must lie in 0-255; 10.0 converts to 0 and 19.9 to about
                ' 252.6.
                If page8(i) > 255 Or page8(i) < 0 Then
                    Buttons(i).Text = FormatNumber(10 + page8(i) * 0.0392, 1)
                    Throw New ArgumentException("Exception")
                End If
            Next
            RaiseEvent Burn()
            If showingafr3d Then afr3dform.update3d()
            CheckColours()
        Catch ex As Exception
            MessageBox.Show("AFR Target must be 10.0 - 19.9", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        ' Focus returns to the cursor cell whether or not the burn went ahead.
        Buttons(keysitey * 18 + keysitex).Focus()
    End Sub

    ''' <summary>
    ''' Converts raw values to ratios with one decimal: raw 120 gives 10 + 4.704 = 14.704, shown as
    ''' 14.7.
    ''' </summary>
    Private Sub copydatain()
        For i = 0 To 251
            Buttons(i).Text = FormatNumber(10 + page8(i) * 0.0392, 1)
        Next
    End Sub

    ''' <summary>
    ''' Converts ratios back to raw values, the inverse of copydatain: 14.7 gives 4.7 / 0.0392 =
    ''' 119.9. Text that CDbl cannot read throws here, after the earlier cells have already been
    ''' written.
    ''' </summary>
    Private Sub senddataout()
        For i = 0 To 251
            page8(i) = (CDbl(Buttons(i).Text) - 10) / 0.0392
        Next
    End Sub

    ''' <summary>
    ''' Fills the 18 rpm labels, TextBox15 to TextBox32, with page5(141) to page5(158) times 50, so
    ''' 40 shows as 2000. It also fills the 14 load labels from page5(2) to page5(15). When
    ''' page5(71) is 0 they show kPa under one of three scalings that page5(29) picks; otherwise
    ''' they show the stored value as a percentage.
    ''' </summary>
    Sub copyaxissitesin()
        'x axis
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

        'y axis
        If page5(71) = 0 Then
            If page5(29) = 0 Then   'kpa
                Dim c As Control
                Dim x As Integer
                ' Every control in Panel2 is tested against the names TextBox1 to TextBox14.
                ' TextBox x shows page5(16 - x), so TextBox1 shows the top bin, page5(15), and
                ' TextBox14 the bottom bin, page5(2).
                For Each c In Panel2.Controls
                    For x = 1 To 14
                        If TypeOf c Is TextBox And c.Name = "TextBox" & CStr(x) Then
                            Dim kpa As Integer
                            ' Assigning to an Integer rounds, and negative results show as 0. E.g.
                            ' raw 100 gives 41 - 1.0165 = 39.98, shown as 40.
                            kpa = 0.41 * page5(16 - x) - 1.0165
                            If kpa >= 0 Then c.Text = kpa Else c.Text = 0
                        End If
                    Next x
                Next c
                Label4.Text = "(kPa)"

            ElseIf page5(29) = 1 Then
                Dim c As Control
                Dim x As Integer
                For Each c In Panel2.Controls
                    For x = 1 To 14
                        If TypeOf c Is TextBox And c.Name = "TextBox" & CStr(x) Then
                            Dim kpa As Integer
                            kpa = 0.8201 * page5(16 - x) - 2.033
                            If kpa >= 0 Then c.Text = kpa Else c.Text = 0
                        End If
                    Next x
                Next c
                Label4.Text = "(kPa)"

            ElseIf page5(29) = 2 Then
                Dim c As Control
                Dim x As Integer
                For Each c In Panel2.Controls
                    For x = 1 To 14
                        If TypeOf c Is TextBox And c.Name = "TextBox" & CStr(x) Then
                            Dim kpa As Integer
                            kpa = 1.2301 * page5(16 - x) - 3.0495
                            If kpa >= 0 Then c.Text = kpa Else c.Text = 0
                        End If
                    Next x
                Next c
                Label4.Text = "(kPa)"

            End If

        Else
            Dim c As Control
            Dim x As Integer
            For Each c In Panel2.Controls
                For x = 1 To 14
                    ' Percent mode shows the stored bin value unchanged.
                    If TypeOf c Is TextBox And c.Name = "TextBox" & CStr(x) Then c.Text = page5(16 - x)
                Next x
            Next c
            Label4.Text = "(%)"
        End If
        ' The 3D graph is redrawn so that its axes match these labels.
        If showingafr3d = True Then afr3dform.drawgraph()
    End Sub

    ''' <summary>
    ''' Resets the grid colours and repaints the cursor blue; any error in the pass is dropped.
    ''' </summary>
    Sub CheckColours()
        Try
            For x = 0 To 251
                ' Every cell is reset but the yellow drag selection, while the adjust form is open.
                If Not (showingmapadjustform And Buttons(x).BackColor.Equals(Color.Yellow)) Then Buttons(x).BackColor = Color.FromArgb(200, 200, 255) : Buttons(x).ForeColor = Color.Black
            Next
            ' The cursor keeps yellow only while the adjust form is open.
            If Not (showingmapadjustform And Buttons(keysitey * 18 + keysitex).BackColor.Equals(Color.Yellow)) Then Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue : Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' With trace on, moveblob moves the cursor to the live cell on each tick.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            traceenable = True
            entered = True
        Else
            traceenable = False
        End If
        ' entered is set either way, so focus returns to the cursor cell on the next tick.
        entered = True
    End Sub

    ''' <summary>
    ''' Only one 3D view is open at a time; a second click raises the open one.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If showingafr3d = False Then
            afr3dform = New targetafr3d
            afr3dform.MdiParent = Me.MdiParent
            afr3dform.Show()
            showingafr3d = True
        Else
            afr3dform.BringToFront()
        End If
        Buttons(keysitey * 18 + keysitex).Focus()
    End Sub

    Private Sub closed3dafr() Handles afr3dform.closedform
        showingafr3d = False
    End Sub

    Private Sub kp3dafr(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles afr3dform.keypressed
        ' Keys pressed in the 3D view act on this grid as if they were pressed here.
        catchkeys(sender, e)
    End Sub

    ''' <summary>
    ''' traceenable is set by CheckBox1, and powerenable by CheckBox2.
    ''' </summary>
    Dim traceenable As Boolean = False
    Dim powerenable As Boolean = False
    Dim loadedpage As Boolean = False
    ''' <summary>
    ''' True while no gosend loop is running. PageUp and PageDown clear it before starting one, and
    ''' gosend sets it again when it finishes.
    ''' </summary>
    Dim writtencheck As Boolean = True
    ''' <summary>
    ''' Set when a step arrives while a send is in progress, so gosend loops once more.
    ''' </summary>
    Dim resend As Boolean = False

    ''' <summary>
    ''' The cell that moveblob painted as the cursor on the previous tick; the next tick restores or
    ''' darkens it.
    ''' </summary>
    Dim prevkeysitex As Integer
    Dim prevkeysitey As Integer
    ''' <summary>
    ''' A request for moveblob to focus and select the cursor cell; it is cleared once that happens.
    ''' </summary>
    Dim entered As Boolean = False
    Dim minloadsite As Integer = 0
    Dim maxloadsite As Integer = 13
    ''' <summary>
    ''' Whole-number extremes of the grid. min starts high and max starts low, so the first cell
    ''' read sets both.
    ''' </summary>
    Dim min As Integer = 255
    Dim max As Integer = 0

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            powerenable = True
        Else
            powerenable = False
            ' Turning power mode off clears the trail by resetting every cell, the yellow
            ' selection included.
            For i = 0 To 251
                Buttons(i).BackColor = Color.FromArgb(200, 200, 255) : Buttons(i).ForeColor = Color.Black
            Next
        End If
        entered = True
    End Sub

    ''' <summary>
    ''' The grid cells in row-major order, index = row * 18 + column, with row 0 at the bottom.
    ''' </summary>
    Dim Buttons(252) As sites
    Dim t As Threading.Thread
    Dim gui As Threading.Thread

    ''' <summary>
    ''' Marks cells edited from the keyboard; Load clears all the marks.
    ''' </summary>
    Dim changedsite(252) As Boolean

    ''' <summary>
    ''' The eight crosshair ticks, placed by Load and moved by moveblob.
    ''' </summary>
    Dim lines(8) As Panel
End Class
