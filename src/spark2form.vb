' Edits a table of 252 values held in page6, shown as 14 rows of 18 text-box cells with row 0 at
' the bottom, and labels the rows and columns from page5. Load copies page6 into the cells and
' starts a background thread. That thread calls moveblob every 35 ms to move the live-position
' markers and the cursor cell. Values entered by key, by step or by bulk adjustment are copied
' back into page6 by senddataout before the Write, writes2byte or Burn event is raised. keysitex
' and keysitey name the cursor cell, which the key handlers, the click handler and moveblob all
' share, and cell colour carries state: yellow marks a drag selection that mapadjusts2 acts on,
' blue the cursor, pink a plain cell. The spark23d and mapadjusts2 child forms are tracked by
' flags, so each is created once and only brought to front after that.
Option Strict Off
Option Explicit On
Imports System
Imports System.Threading

Public Class spark2form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Raised only by the burn button or the S key, after every cell has passed the 0–49 check and
    ''' page6 has been refreshed.
    ''' </summary>
    Public Event Burn()
    ''' <summary>
    ''' Raised by closecode after it has closed any child forms this form opened.
    ''' </summary>
    Public Event ClosedForm()
    ''' <summary>
    ''' Raised on the window thread after Enter or a bulk adjustment has copied the cells into
    ''' page6.
    ''' </summary>
    Public Event Write()
    ''' <summary>
    ''' Raised from the gosend worker thread after each PageUp or PageDown send, so its handlers run
    ''' on that thread and not on the window thread.
    ''' </summary>
    Public Event writes2byte()

    ''' <summary>
    ''' Cell text boxes indexed as row * 18 + column; only indices 0 to 251 are filled, giving 14
    ''' rows of 18.
    ''' </summary>
    Dim Buttons(252) As sites
    ''' <summary>
    ''' Declared WithEvents so that the 3D form's closedform and keypressed events reach
    ''' closed3dspark2 and kp3dspark2.
    ''' </summary>
    Private WithEvents spark23dform As spark23d
    ''' <summary>
    ''' t runs tracer for the life of the form; gui holds the most recently started gosend thread.
    ''' </summary>
    Private t, gui As Thread
    ''' <summary>
    ''' When set, moveblob moves the cursor cell to the live cell on every tick.
    ''' </summary>
    Dim traceenable As Boolean = False
    ''' <summary>
    ''' When set, moveblob paints the cells the live position passes through dark red and leaves
    ''' them that way, until CheckBox2 or CheckColours repaints them.
    ''' </summary>
    Dim powerenable As Boolean = False
    Dim loadedpage As Boolean = False
    ''' <summary>
    ''' Starts True, so the first step starts a gosend thread; gosend sets it back once a pass ends
    ''' with no resend pending.
    ''' </summary>
    Dim writtencheck As Boolean = True
    Dim resend As Boolean = False
    ''' <summary>
    ''' The cursor cell that moveblob painted on its last tick; once the cursor leaves it, it is
    ''' repainted pink, or dark red while the trail is on.
    ''' </summary>
    Dim prevkeysitex, prevkeysitey As Integer
    ''' <summary>
    ''' A request for moveblob to move keyboard focus to the cursor cell on its next tick; it is set
    ''' whenever the cursor moves or the form is entered.
    ''' </summary>
    Dim entered As Boolean = False
    ''' <summary>
    ''' Row limits for the Up and Down keys; row numbers count upward from the bottom of the grid.
    ''' </summary>
    Dim minloadsite As Integer = 0
    Dim maxloadsite As Integer = 13
    ''' <summary>
    ''' Running lowest and highest cell values: rebuilt at load and on Enter, and widened by PageUp
    ''' and PageDown.
    ''' </summary>
    Dim min As Integer = 255
    Dim max As Integer = 0
    ''' <summary>
    ''' Marks the cursor cell when Enter, PageUp or PageDown edits it.
    ''' </summary>
    Dim changedsite(252) As Boolean
    Dim showingspark23d As Boolean = False
    ''' <summary>
    ''' dragging is set on mouse down. dragged is set once the pointer crosses into another cell; it
    ''' stays set until the adjust form closes, and while it is set X_Click ignores clicks.
    ''' </summary>
    Dim dragging As Boolean = False
    Dim dragged As Boolean = False
    ''' <summary>
    ''' dragsite is the cell the drag has reached and startdragsite the cell that was pressed; the
    ''' yellow selection is the rectangle between them.
    ''' </summary>
    Dim dragsite, startdragsite As Integer
    ''' <summary>
    ''' Pixel offsets of dragsite from the pressed cell, 42 per column and 22 per row. They are
    ''' needed because mouse coordinates stay relative to the pressed cell, which holds the mouse
    ''' capture during the drag.
    ''' </summary>
    Dim rowctr As Integer = 0
    Dim colctr As Integer = 0
    ''' <summary>
    ''' Opened after a drag; its changeval event applies to every cell that is yellow at that
    ''' moment.
    ''' </summary>
    Private WithEvents mapadjustform As mapadjusts2
    Dim showingmapadjustform As Boolean = False
    ''' <summary>
    ''' Marker panels: ticks 1, 3, 4 and 6 sit above and below the live row at the interpolated rpm
    ''' position; ticks 0, 2, 5 and 7 sit left and right of the live column at the interpolated load
    ''' position.
    ''' </summary>
    Dim lines(8) As Panel

    Private Sub spark2form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim a, c As Integer
        ' The offset of -40 shifts every row 40 px down, so row 0 sits at Top 342 and row 13 at
        ' Top 56.
        Dim offset As Integer = -40

        For c = 0 To 251
            changedsite(c) = False

            Buttons(c) = New sites
            Buttons(c).Width = 40
            Buttons(c).Height = 20

            Dim column, row As Integer
            ' Example: c = 20 gives column 2 and row 1, so Left 168 and Top 320; higher rows are
            ' drawn higher up.
            column = c Mod 18
            row = c \ 18
            Buttons(c).Top = 302 - (row * 22) - (offset)
            Buttons(c).Left = 84 + (column * 42)
            Buttons(c).Tag = c
            Buttons(c).Text = "0"
            ' MaxLength 3 only limits the length of typed text; the 0–49 range is checked later,
            ' on Enter, on the burn and when an arrow key leaves the cell.
            Buttons(c).MaxLength = 3
            Buttons(c).TextAlign = HorizontalAlignment.Center
            Buttons(c).TabIndex = c + 3
            ' All cells share one set of handlers, and each handler finds its cell by scanning
            ' Buttons for the sender.
            AddHandler Buttons(c).Click, New EventHandler(AddressOf X_Click)
            AddHandler Buttons(c).MouseDown, New MouseEventHandler(AddressOf Me.pressdown)
            AddHandler Buttons(c).MouseMove, New MouseEventHandler(AddressOf Me.moveover)
            AddHandler Buttons(c).MouseUp, New MouseEventHandler(AddressOf Me.pressup)
            Buttons(c).BorderStyle = BorderStyle.FixedSingle
        Next
        ' The cells are brought to front after being added so they sit above the other controls in
        ' the group box.
        GroupBox1.Controls.AddRange(Buttons)
        For c = 0 To 251
            Buttons(c).BringToFront()
        Next c

        ' The starting positions put the ticks around cell 0; moveblob moves them on every tick.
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

        ' The tick panels are brought to front after the cells so they are drawn over them.
        GroupBox1.Controls.AddRange(lines)
        lines(0).BringToFront()
        lines(1).BringToFront()
        lines(2).BringToFront()
        lines(3).BringToFront()
        lines(4).BringToFront()
        lines(5).BringToFront()
        lines(6).BringToFront()
        lines(7).BringToFront()

        Panel3.Visible = True
        Panel4.Visible = True
        Panel5.Visible = True

        ' Axis labels are filled before the cells; min and max are then rebuilt from the loaded
        ' values, starting from 255 and 0.
        copyaxissitesin()
        Call copydatain()
        For a = 0 To 251
            If CInt(Buttons(a).Text) > max Then max = CInt(Buttons(a).Text)
            If CInt(Buttons(a).Text) < min Then min = CInt(Buttons(a).Text)
        Next
        Try
            CheckColours()
        Catch
        End Try

        ' Limited access disables the 3D view and both tracking boxes and covers part of the grid
        ' with Panel6, painted in the form colour; in this mode the Right key also stops at column
        ' 2.
        If Module1.partialaccess = True Then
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


        ' The tracer thread is a background thread, so it does not keep the process alive; it ends
        ' on its own when Invoke fails.
        t = New Thread(AddressOf Me.tracer)
        t.IsBackground = True
        t.Start()
        loadedpage = True

    End Sub

    ''' <summary>
    ''' Closes the child forms this form opened and clears their flags before raising ClosedForm.
    ''' </summary>
    Sub closecode()
        If showingspark23d = True Then
            spark23dform.Close()
            showingspark23d = False
        End If

        If showingmapadjustform = True Then
            mapadjustform.Close()
            showingmapadjustform = False
        End If

        RaiseEvent ClosedForm()
    End Sub

    ''' <summary>
    ''' Starts a drag at the pressed cell and paints it yellow, so the selection begins as that
    ''' single cell.
    ''' </summary>
    Sub pressdown(ByVal Sender As Object, ByVal E As MouseEventArgs)
        Dim i As Integer

        For i = 0 To 251
            If Sender Is Me.Buttons(i) Then
                dragsite = i
                startdragsite = i
                Me.Buttons(i).BackColor = Color.Yellow
                Me.Buttons(i).ForeColor = Color.Black
                Exit For
            End If
        Next


        dragging = True
    End Sub

    ''' <summary>
    ''' Grows or shrinks the yellow rectangle by at most one column and one row per MouseMove. The
    ''' pointer, measured from the pressed cell, is compared with rowctr and colctr, which hold the
    ''' offset of dragsite: past 40 + rowctr means beyond the cell's right edge, below -9 + rowctr
    ''' means past the left gap, and -5 and 19 + colctr do the same vertically.
    ''' </summary>
    Sub moveover(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If dragging = True Then
            Dim x, inc_rowctr, dec_rowctr, rowsbelowstart, rowsabovestart As Integer
            x = e.X

            Dim y As Integer = e.Y

            ' Example: start at 20 (row 1, column 2). Moving right highlights 21 and sets rowctr
            ' to 42. Moving back left below x = 33 highlights 20 again, and since column 2 is not
            ' left of the start column, cell 21 is repainted pink.
            If x > 40 + rowctr And dragsite Mod 18 < 17 Then 'Moving to the right *************************************************
                'Highlight in the rows below
                rowsbelowstart = (dragsite \ 18) - (startdragsite \ 18)
                ' At most one of the two loops covers more than one row: whichever has a
                ' non-negative count walks from dragsite's row back to the start row, so the whole
                ' new column of the rectangle turns yellow.
                For inc_rowctr = 0 To rowsbelowstart
                    Me.Buttons(dragsite + 1 - (18 * (inc_rowctr))).BackColor = Color.Yellow
                Next

                'Highlight in the rows above
                rowsabovestart = (startdragsite \ 18) - (dragsite \ 18)
                For inc_rowctr = 0 To rowsabovestart
                    Me.Buttons(dragsite + 1 + (18 * inc_rowctr)).BackColor = Color.Yellow
                Next

                Me.Buttons(dragsite + 1).BackColor = Color.Yellow
                dragged = True
                dragsite = dragsite + 1
                rowctr = rowctr + 42

                'Unhighlight in the rows below
                If dragsite Mod 18 <= startdragsite Mod 18 Then
                    ' Reached when the move right left a column that is now outside the rectangle,
                    ' on or left of the start column, so that column is repainted pink over the
                    ' same rows.
                    rowsbelowstart = (dragsite \ 18) - (startdragsite \ 18)
                    For dec_rowctr = 0 To rowsbelowstart
                        Me.Buttons(dragsite - 1 - (18 * (dec_rowctr))).BackColor = Color.FromArgb(255, 150, 150)
                    Next

                    'Unhighlight in the rows above
                    rowsabovestart = (startdragsite \ 18) - (dragsite \ 18)
                    For inc_rowctr = 0 To rowsabovestart
                        Me.Buttons(dragsite - 1 + (18 * inc_rowctr)).BackColor = Color.FromArgb(255, 150, 150)
                    Next
                End If
            ElseIf x < (-9 + rowctr) And dragsite Mod 18 > 0 Then 'Moving to the left**********************************************
                'Highlight in the rows below
                rowsbelowstart = (dragsite \ 18) - (startdragsite \ 18)
                ' Mirror of the move right; the guard keeps dragsite from going past column 0.
                For dec_rowctr = 0 To rowsbelowstart
                    Me.Buttons(dragsite - 1 - (18 * (dec_rowctr))).BackColor = Color.Yellow
                Next

                'Highlight in the rows above
                rowsabovestart = (startdragsite \ 18) - (dragsite \ 18)
                For dec_rowctr = 0 To rowsabovestart
                    Me.Buttons(dragsite - 1 + (18 * dec_rowctr)).BackColor = Color.Yellow
                Next

                Me.Buttons(dragsite - 1).BackColor = Color.Yellow
                dragged = True
                dragsite = dragsite - 1
                rowctr = rowctr - 42

                'Unhighlight in the rows below
                If dragsite Mod 18 >= startdragsite Mod 18 Then
                    rowsbelowstart = (dragsite \ 18) - (startdragsite \ 18)
                    For inc_rowctr = 0 To rowsbelowstart
                        Me.Buttons(dragsite + 1 - (18 * inc_rowctr)).BackColor = Color.FromArgb(255, 150, 150)
                    Next

                    'Unhighlight in the rows above
                    rowsabovestart = (startdragsite \ 18) - (dragsite \ 18)
                    For inc_rowctr = 0 To rowsabovestart
                        Me.Buttons(dragsite + 1 + (18 * inc_rowctr)).BackColor = Color.FromArgb(255, 150, 150)
                    Next

                End If

            End If

            ' Moving up adds 18 because row numbers rise toward the top of the grid; the guard
            ' stops the drag at row 13.
            If y < (-5 + colctr) And (dragsite \ 18) < 13 Then 'Moving up **********************************************************
                'Highlight in the rows to the right
                Dim rowsrightstart, rowsinc_rowctr As Integer
                rowsrightstart = (dragsite Mod 18) - (startdragsite Mod 18)
                For rowsinc_rowctr = 0 To rowsrightstart
                    Buttons(dragsite + 18 - rowsinc_rowctr).BackColor = Color.Yellow
                Next

                'Highlight in the rows to the left
                Dim rowsleftstart, rowsdec_rowctr As Integer
                rowsleftstart = (startdragsite Mod 18) - (dragsite Mod 18)
                For rowsdec_rowctr = 0 To rowsleftstart
                    Buttons(dragsite + 18 + rowsdec_rowctr).BackColor = Color.Yellow
                Next

                dragged = True
                dragsite = dragsite + 18
                colctr = colctr - 22

                ' On or below the start row, the row just left lies outside the rectangle and is
                ' repainted pink.
                If (dragsite \ 18) <= (startdragsite \ 18) Then
                    'UnHighlight in the rows to the right
                    rowsrightstart = (dragsite Mod 18) - (startdragsite Mod 18)
                    For rowsinc_rowctr = 0 To rowsrightstart
                        Buttons(dragsite - 18 - rowsinc_rowctr).BackColor = Color.FromArgb(255, 150, 150)
                    Next

                    'UnHighlight in the rows to the left
                    rowsleftstart = (startdragsite Mod 18) - (dragsite Mod 18)
                    For rowsdec_rowctr = 0 To rowsleftstart
                        Buttons(dragsite - 18 + rowsdec_rowctr).BackColor = Color.FromArgb(255, 150, 150)
                    Next
                End If
            ElseIf y > (19 + colctr) And (dragsite \ 18) > 0 Then 'Moving down ****************************************************
                'Highlight in the rows to the right
                Dim rowsrightstart, rowsinc_rowctr As Integer
                ' Mirror of moving up; the guard stops the drag at row 0.
                rowsrightstart = (dragsite Mod 18) - (startdragsite Mod 18)
                For rowsinc_rowctr = 0 To rowsrightstart
                    Buttons(dragsite - 18 - rowsinc_rowctr).BackColor = Color.Yellow
                Next

                'Highlight in the rows to the left
                Dim rowsleftstart, rowsdec_rowctr As Integer
                rowsleftstart = (startdragsite Mod 18) - (dragsite Mod 18)
                For rowsdec_rowctr = 0 To rowsleftstart
                    Buttons(dragsite - 18 + rowsdec_rowctr).BackColor = Color.Yellow
                Next

                dragged = True
                dragsite = dragsite - 18
                colctr = colctr + 22

                If (dragsite \ 18) >= (startdragsite \ 18) Then
                    'Unhighlight in the rows to the right
                    rowsrightstart = (dragsite Mod 18) - (startdragsite Mod 18)
                    For rowsinc_rowctr = 0 To rowsrightstart
                        Buttons(dragsite + 18 - rowsinc_rowctr).BackColor = Color.FromArgb(255, 150, 150)
                    Next

                    'Unhighlight in the rows to the left
                    rowsleftstart = (startdragsite Mod 18) - (dragsite Mod 18)
                    For rowsdec_rowctr = 0 To rowsleftstart
                        Buttons(dragsite + 18 + rowsdec_rowctr).BackColor = Color.FromArgb(255, 150, 150)
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only a real drag opens the adjust form, and the counters reset so the next drag measures
    ''' from its own pressed cell. In every case focus then returns to the cursor cell.
    ''' </summary>
    Sub pressup(ByVal sender As Object, ByVal e As MouseEventArgs)
        If dragged = True Then
            rowctr = 0
            colctr = 0
            dragging = False

            If Not showingmapadjustform Then
                mapadjustform = New mapadjusts2
                mapadjustform.MdiParent = MdiParent
                mapadjustform.Show()
                showingmapadjustform = True
            Else
                mapadjustform.BringToFront()
            End If
        End If
        Me.Buttons(keysitey * 18 + keysitex).Focus()
        Me.Buttons(keysitey * 18 + keysitex).SelectAll()
    End Sub

    ''' <summary>
    ''' Closing the adjust form ends the selection: every cell goes pink, moveblob repaints the
    ''' cursor cell blue on its next tick, and clicks work again.
    ''' </summary>
    Private Sub closedmapadjust() Handles mapadjustform.closedform
        showingmapadjustform = False

        Dim i As Integer

        For i = 0 To 251
            Me.Buttons(i).BackColor = Color.FromArgb(255, 150, 150)
        Next
        dragged = False
    End Sub

    ''' <summary>
    ''' func 0 sets each yellow cell to val, 1 adds val with a ceiling of 49, and 2 subtracts it
    ''' with a floor of 0. Example: 45 + 10 gives 49, and 3 - 5 gives 0. page6 is then refreshed,
    ''' Write is raised and the 3D view is redrawn.
    ''' </summary>
    Private Sub changevalmapadjust(ByVal func As Integer, ByVal val As Integer) Handles mapadjustform.changeval
        Dim i As Integer
        Try

        For i = 0 To 251
            If (Me.Buttons(i).BackColor.Equals(Color.Yellow)) Then
                If func = 0 Then 'equals
                    Me.Buttons(i).Text = val
                ElseIf func = 1 Then 'increment
                    If CDbl(Buttons(i).Text) + val < 50 Then
                        Me.Buttons(i).Text = CDbl(Buttons(i).Text) + val
                    Else
                        Me.Buttons(i).Text = 49
                    End If
                ElseIf func = 2 Then 'decrement
                    If ((CDbl(Buttons(i).Text) - val) > -1) Then
                        Me.Buttons(i).Text = CDbl(Buttons(i).Text) - val
                    Else
                        Me.Buttons(i).Text = 0
                    End If
                End If
            End If
        Next
        senddataout()
        RaiseEvent Write()
        If showingspark23d = True Then spark23dform.update3d()
        Catch ex As Exception
            ' A cell that is not a number, a blank one included, stops the adjustment.
            MessageBox.Show("Ignition advance must be 0 - 49 degrees", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Polls forever about every 35 ms; Invoke runs moveblob on the window thread and waits for it.
    ''' Invoke rethrows any error from moveblob, or fails once the form is disposed, and either case
    ''' ends the loop, so the markers stop moving for good.
    ''' </summary>
    Sub tracer()

        Dim moveblobin As System.Windows.Forms.MethodInvoker
        Try
            moveblobin = New MethodInvoker(AddressOf Me.moveblob)
            While True
                Thread.Sleep(35)
                Me.Invoke(moveblobin)
            End While
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Positions the live-cell frame, the axis markers and the tick panels from rpmbin, loadbin and
    ''' the live rpm, tps or map reading, then repaints the cursor cell and the trail cells.
    ''' </summary>
    Private Sub moveblob()
        Dim x, y, value As Integer
        ' x and y place Panel3 2 px left of and above the live cell, so it frames that cell.
        x = 82 + (rpmbin * 42)
        y = 340 - (loadbin * 22)

        ' 103 + 42 * rpmbin is 19 px into the live column's 40 px cell. The last column pins the
        ' tick there (817), and a reading below the first axis value pins it in column 0.
        If rpmbin = 17 Then
            value = 817
        ElseIf (rpm / 50) < page5(141) Then
            value = 103
        Else
            ' Example: rpmbin 2, axis values 20 and 30 at page5(143) and page5(144), rpm 1250.
            ' 1250 / 50 = 25 is half way between them, so the tick goes to 103 + 84 + 21 = 208.
            ' Dividing rpm by 50 matches the labels, which show axis values times 50.
            value = 103 + (42 * rpmbin) + (42 * (((rpm / 50) - page5(141 + rpmbin)) / (page5(142 + rpmbin) - page5(141 + rpmbin))))
        End If

        lines(1).SetBounds(value, 337 - (loadbin * 22), 3, 5)
        lines(3).SetBounds(value, 362 - (loadbin * 22), 3, 5)
        lines(6).SetBounds(value + 1, 335 - (loadbin * 22), 1, 7)
        lines(4).SetBounds(value + 1, 362 - (loadbin * 22), 1, 7)


        ' This is the TPS axis, the same test as page5(71) = 0 in copyaxissitesin, reversed.
        If page5(71) <> 0 Then
            ' Below the first axis value the marker pins at row 0's height (350); above the last
            ' value, or on row 13, it pins at 64. In between it rises 22 px per row plus the
            ' fraction. Example: loadbin 3, axis 40 and 60, tps 50 gives 350 - 66 - 11 = 273.
            If tps < page5(2) Then
                value = 350
            ElseIf tps > page5(15) Or loadbin = 13 Then
                value = 64
            Else : value = 350 - (22 * loadbin) - (22 * ((tps - page5(2 + loadbin)) / (page5(3 + loadbin) - page5(2 + loadbin))))
            End If
        ElseIf page5(29) = 0 Then
            ' map is compared with axis values converted by the same formula copyaxissitesin uses
            ' for the kPa labels, one scale per page5(29) value; any value other than 0 or 1 takes
            ' the third scale.
            If map < ((0.41 * page5(2)) - 1.0165) Then
                value = 350
            ElseIf map > ((0.41 * page5(15)) - 1.0165) Or loadbin = 13 Then
                value = 64
            Else
                value = 350 - (22 * loadbin) - (22 * ((map - ((0.41 * page5(2 + loadbin)) - 1.0165)) / ((0.41 * page5(3 + loadbin) - 1.0165) - ((0.41 * page5(2 + loadbin)) - 1.0165))))
            End If
        ElseIf page5(29) = 1 Then
            If map < ((0.8201 * page5(2)) - 2.033) Then
                value = 350
            ElseIf map > ((0.8201 * page5(15)) - 2.033) Or loadbin = 13 Then
                value = 64
            Else
                value = 350 - (22 * loadbin) - (22 * ((map - ((0.8201 * page5(2 + loadbin)) - 2.033)) / ((0.8201 * page5(3 + loadbin) - 2.033) - ((0.8201 * page5(2 + loadbin)) - 2.033))))
            End If
        Else
            If map < ((1.2301 * page5(2)) - 3.0495) Then
                value = 350
            ElseIf map > ((1.2301 * page5(15)) - 3.0495) Or loadbin = 13 Then
                value = 64
            Else
                value = 350 - (22 * loadbin) - (22 * ((map - ((1.2301 * page5(2 + loadbin)) - 3.0495)) / ((1.2301 * page5(3 + loadbin) - 3.0495) - ((1.2301 * page5(2 + loadbin)) - 3.0495))))
            End If
        End If


        ' The horizontal ticks sit just left and right of the live column, at the interpolated
        ' height.
        lines(0).SetBounds(79 + (rpmbin * 42), value, 5, 3)
        lines(2).SetBounds(124 + (rpmbin * 42), value, 5, 3)
        lines(7).SetBounds(77 + (rpmbin * 42), value + 1, 7, 1)
        lines(5).SetBounds(124 + (rpmbin * 42), value + 1, 7, 1)

        ' Panel4 and Panel5 follow the live column and the live row along the top and left edges
        ' of their container.
        Me.Panel3.SetBounds(x, y, Me.Panel3.Width, Me.Panel3.Height)
        Me.Panel4.SetBounds(x - 80, 2, 44, 24)
        Me.Panel5.SetBounds(2, y - 52, 32, 24)
        ' Without the trail, the previously drawn cursor cell goes back to pink; with it, that
        ' cell and the live cell stay dark red. moveblob never repaints a yellow cell, so a drag
        ' selection survives every tick.
        If powerenable = False Then
            If Me.Buttons((prevkeysitey * 18) + prevkeysitex).BackColor.Equals(System.Drawing.Color.Yellow) = False Then
                Me.Buttons((prevkeysitey * 18) + prevkeysitex).BackColor = System.Drawing.Color.FromArgb(255, 150, 150)
                Me.Buttons((prevkeysitey * 18) + prevkeysitex).ForeColor = System.Drawing.Color.Black
            End If
        Else
            If Me.Buttons((prevkeysitey * 18) + prevkeysitex).BackColor.Equals(System.Drawing.Color.Yellow) = False Then
                Me.Buttons((prevkeysitey * 18) + prevkeysitex).BackColor = System.Drawing.Color.FromArgb(155, 50, 50)
                Me.Buttons((prevkeysitey * 18) + prevkeysitex).ForeColor = System.Drawing.Color.Black
            End If
            If Me.Buttons(loadbin * 18 + rpmbin).BackColor.Equals(System.Drawing.Color.Yellow) = False Then
                Me.Buttons(loadbin * 18 + rpmbin).BackColor = System.Drawing.Color.FromArgb(155, 50, 50)
            End If
        End If
        ' With tracking on, the cursor follows the live cell, and the change sets entered so that
        ' focus follows too.
        If traceenable Then
            keysitey = loadbin
            keysitex = rpmbin
        End If
        If prevkeysitey <> keysitey Or prevkeysitex <> keysitex Then entered = True
        prevkeysitey = keysitey
        prevkeysitex = keysitex
        If Me.Buttons((keysitey * 18) + keysitex).BackColor.Equals(System.Drawing.Color.Yellow) = False Then
            Me.Buttons((keysitey * 18) + keysitex).BackColor = System.Drawing.Color.Blue
            Me.Buttons((keysitey * 18) + keysitex).ForeColor = System.Drawing.Color.White
        End If
        ' Focus moves only while this form already holds focus, so a tick does not pull focus away
        ' from other windows.
        If (entered And Me.ContainsFocus) Then
            Buttons((keysitey * 18) + keysitex).Focus()
            Me.Buttons((keysitey * 18) + keysitex).SelectAll()
            entered = False
        End If
    End Sub

    ''' <summary>
    ''' Entering the form asks moveblob to refocus the cursor cell.
    ''' </summary>
    Private Sub spark2form_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        entered = True
    End Sub

    ''' <summary>
    ''' A click makes the clicked cell the cursor and repaints the old cursor pink; clicks are
    ''' ignored while a drag selection is active.
    ''' </summary>
    Sub X_Click(ByVal Sender As Object, ByVal E As EventArgs)
        Dim i As Integer
        If dragged = True Then Exit Sub
        For i = 0 To 251
            If Sender Is Me.Buttons(i) Then
                Me.Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(255, 150, 150)
                Me.Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                keysitex = (i Mod 18)
                keysitey = ((i) \ 18)
                prevkeysitex = keysitex
                prevkeysitey = keysitey
                entered = True
                Me.Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue
                Me.Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
                Me.Buttons(keysitey * 18 + keysitex).SelectAll()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Marks every character other than a digit or Backspace as handled; S or s also runs the burn.
    ''' </summary>
    Private Sub catchkeys2(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If Char.IsDigit(e.KeyChar) = False And e.KeyChar <> ControlChars.Back Then
            If (e.KeyChar) = "s" Or (e.KeyChar) = "S" Then
                Button1456_Click(Button1456, e)
                e.Handled = True
            Else
                e.Handled = True
            End If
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
                ' Handlers of writes2byte run on this worker thread.
                RaiseEvent writes2byte()
                Me.Invoke(New MethodInvoker(Sub()
                                                If showingspark23d Then spark23dform.update3d()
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
    ''' Enter checks and sends the whole table. PageUp and PageDown step the cursor cell by 1 within
    ''' 0–49 and send it on a worker thread. The arrow keys move the cursor, first reverting an
    ''' out-of-range or non-numeric cell to its page6 value.
    ''' </summary>
    Sub catchkeys(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            Try
                Dim i As Integer
                max = 0
                min = 255
                changedsite(keysitey * 18 + keysitex) = True
                For i = 0 To 251
                    ' A blank cell is refilled from page6. The first cell outside 0–49 is reverted
                    ' and throws, so nothing is sent; a non-numeric cell throws from CDbl in the
                    ' same way.
                    If (Buttons(i).Text = "") Then Buttons(i).Text = page6(i)
                    If CDbl(Buttons(i).Text) > max Then
                        max = CInt(Buttons(i).Text)
                    ElseIf CDbl(Buttons(i).Text) < min Then
                        min = CInt(Buttons(i).Text)
                    End If
                    If CDbl(Buttons(i).Text) > 49 Or CDbl(Buttons(i).Text) < 0 Then
                        Buttons(i).Text = page6(i)
                        Throw New System.ArgumentException("Exception")
                    End If
                Next i
                ' Reached only when every cell has passed the check, so on this path page6
                ' receives no rejected value.
                senddataout()

                RaiseEvent Write()
                CheckColours()
                If showingspark23d = True Then spark23dform.update3d()
            Catch ex As Exception
                MessageBox.Show("Ignition advance must be 0 - 49 degrees", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        ElseIf e.KeyCode = Keys.PageUp Then
            Try
                ' The step stops at 49. Writing the Double result back into Text relies on Option
                ' Strict Off.
                If CDbl(Buttons(keysitey * 18 + keysitex).Text) < 49 Then
                    Buttons(keysitey * 18 + keysitex).Text = CDbl(Buttons(keysitey * 18 + keysitex).Text) + 1
                    changedsite(keysitey * 18 + keysitex) = True
                    If CDbl(Buttons(keysitey * 18 + keysitex).Text) > max Then max = CInt(Buttons(keysitey * 18 + keysitex).Text)
                    ' writtencheck is False while a gosend thread runs. Presses in that time still
                    ' change the cell but start no new send; they set resend, and gosend sends
                    ' again, so no change is dropped.
                    If writtencheck = True Then
                        writtencheck = False
                        gui = New Thread(AddressOf Me.gosend)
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
                ' Mirror of PageUp, stopping at 0; errors here are swallowed without a message.
                If CDbl(Buttons(keysitey * 18 + keysitex).Text) > 0 Then
                    Buttons(keysitey * 18 + keysitex).Text = CDbl(Buttons(keysitey * 18 + keysitex).Text) - 1
                    changedsite(keysitey * 18 + keysitex) = True
                    If CDbl(Buttons(keysitey * 18 + keysitex).Text) < min Then min = CInt(Buttons(keysitey * 18 + keysitex).Text)
                    If writtencheck = True Then
                        writtencheck = False
                        gui = New Thread(AddressOf Me.gosend)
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
                Dim lastcolumn As Integer
                ' Under limited access the cursor cannot move right of column 2.
                If partialaccess = True Then
                    lastcolumn = 2
                Else : lastcolumn = 17
                End If
                If keysitex < lastcolumn Then
                    ' An out-of-range cell is reverted to page6 before the cursor leaves it. Text
                    ' that is not a number throws instead; the Catch reverts it and the cursor
                    ' stays where it was.
                    If (CDbl(Buttons(keysitey * 18 + keysitex).Text) > 49 Or _
                                        CDbl(Buttons(keysitey * 18 + keysitex).Text) < 0) Then
                        Buttons(keysitey * 18 + keysitex).Text = page6(keysitey * 18 + keysitex)
                    End If
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(255, 150, 150)
                    Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                    keysitex = keysitex + 1

                    prevkeysitex = keysitex
                    entered = True
                    Buttons(keysitey * 18 + keysitex).BackColor = System.Drawing.Color.Blue
                    Buttons(keysitey * 18 + keysitex).ForeColor = System.Drawing.Color.White
                End If
                Buttons(keysitey * 18 + keysitex).Focus()
                Buttons(keysitey * 18 + keysitex).SelectAll()
            Catch
                Buttons(keysitey * 18 + keysitex).Text = page6(keysitey * 18 + keysitex)
            End Try
        ElseIf e.KeyCode = Keys.Left Then
            Try
                If keysitex > 0 Then
                    If (CDbl(Buttons(keysitey * 18 + keysitex).Text) > 49 Or _
                                         CDbl(Buttons(keysitey * 18 + keysitex).Text) < 0) Then
                        Buttons(keysitey * 18 + keysitex).Text = page6(keysitey * 18 + keysitex)
                    End If
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(255, 150, 150)
                    Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                    keysitex = keysitex - 1
                    prevkeysitex = keysitex
                    entered = True
                    Buttons(keysitey * 18 + keysitex).BackColor = System.Drawing.Color.Blue
                    Buttons(keysitey * 18 + keysitex).ForeColor = System.Drawing.Color.White

                    Buttons(keysitey * 18 + keysitex).Focus()
                End If
                Buttons(keysitey * 18 + keysitex).SelectAll()
            Catch
                Buttons(keysitey * 18 + keysitex).Text = page6(keysitey * 18 + keysitex)
            End Try
        ElseIf e.KeyCode = Keys.Up Then
            Try
                ' Up raises the row number because row 0 is drawn at the bottom.
                If keysitey < maxloadsite Then
                    If (CDbl(Buttons(keysitey * 18 + keysitex).Text) > 49 Or _
                                         CDbl(Buttons(keysitey * 18 + keysitex).Text) < 0) Then
                        Buttons(keysitey * 18 + keysitex).Text = page6(keysitey * 18 + keysitex)
                    End If
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(255, 150, 150)
                    Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                    keysitey = keysitey + 1
                    prevkeysitey = keysitey
                    entered = True
                    Buttons(keysitey * 18 + keysitex).BackColor = System.Drawing.Color.Blue
                    Buttons(keysitey * 18 + keysitex).ForeColor = System.Drawing.Color.White
                    Buttons(keysitey * 18 + keysitex).Focus()
                End If
                Buttons(keysitey * 18 + keysitex).SelectAll()
            Catch
                Buttons(keysitey * 18 + keysitex).Text = page6(keysitey * 18 + keysitex)
            End Try
        ElseIf e.KeyCode = Keys.Down Then
            Try
                If keysitey > minloadsite Then
                    If (CDbl(Buttons(keysitey * 18 + keysitex).Text) > 49 Or _
                        CDbl(Buttons(keysitey * 18 + keysitex).Text) < 0) Then
                        Buttons(keysitey * 18 + keysitex).Text = page6(keysitey * 18 + keysitex)
                    End If
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(255, 150, 150)
                    Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                    keysitey = keysitey - 1
                    prevkeysitey = keysitey
                    entered = True
                    Buttons(keysitey * 18 + keysitex).BackColor = System.Drawing.Color.Blue
                    Buttons(keysitey * 18 + keysitex).ForeColor = System.Drawing.Color.White
                    Buttons(keysitey * 18 + keysitex).Focus()
                    Buttons(keysitey * 18 + keysitex).SelectionStart = 1
                End If
                Buttons(keysitey * 18 + keysitex).SelectAll()
            Catch
                Buttons(keysitey * 18 + keysitex).Text = page6(keysitey * 18 + keysitex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Checks that every cell is within 0–49, copies the cells into page6 and raises Burn. The
    ''' first out-of-range cell is reverted to page6 and the message is shown, with nothing copied.
    ''' Focus returns to the cursor cell either way.
    ''' </summary>
    Private Sub Button1456_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1456.Click
        Dim i As Integer

        Try
            For i = 0 To 251
                If CDbl(Buttons(i).Text) > 49 Or CDbl(Buttons(i).Text) < 0 Then
                    Buttons(i).Text = page6(i)
                    Throw New System.ArgumentException("Exception")
                End If
            Next i
            senddataout()

            ' page6 itself is checked again before Burn is raised.
            For i = 0 To 251
                If page6(i) > 49 Or page6(i) < 0 Then
                    Buttons(i).Text = page6(i)
                    Throw New System.ArgumentException("Exception")
                End If
            Next i
            RaiseEvent Burn()
            If showingspark23d = True Then spark23dform.update3d()
            CheckColours()
        Catch ex As Exception
            MessageBox.Show("Ignition advance must be 0 - 49", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        Buttons(keysitey * 18 + keysitex).Focus()

    End Sub

    ''' <summary>
    ''' Loads page6 into the cell texts in index order.
    ''' </summary>
    Private Sub copydatain()
        Dim c As Integer
        For c = 0 To 251
            Buttons(c).Text = page6(c)
        Next
    End Sub

    ''' <summary>
    ''' Copies each cell back into page6 with CInt, which rounds a fractional entry and throws on
    ''' blank or non-numeric text. Cells before the failing one are already written when it throws;
    ''' the callers catch the error.
    ''' </summary>
    Private Sub senddataout()
        Dim c As Integer
        For c = 0 To 251
            page6(c) = CInt(Buttons(c).Text)
        Next
    End Sub

    ''' <summary>
    ''' The 18 column labels show page5(141) to page5(158) times 50. The 14 row labels run in
    ''' reverse, since TextBox i shows page5(16 - i): TextBox1 takes page5(15), the row 13 value,
    ''' and TextBox14 takes page5(2), the row 0 value.
    ''' </summary>
    Sub copyaxissitesin()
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
        Dim ctrl As System.Windows.Forms.Control
        Dim i, kpa As Integer

        ' page5(71) = 0 converts the row axis to kPa with the scale chosen by page5(29) and shows
        ' negatives as 0. Example with 100: scale 0 gives 0.41 * 100 - 1.0165 = 39.98, shown as
        ' 40; scale 1 gives 80; scale 2 gives 120. Any other page5(29) leaves the row labels
        ' unchanged.
        If page5(71) = 0 Then
            If page5(29) = 0 Then
                For Each ctrl In Panel2.Controls
                    For i = 1 To 14
                        If TypeOf (ctrl) Is TextBox And ctrl.Name = "TextBox" & CStr(i) Then
                            kpa = CInt(0.41 * page5(16 - i) - 1.0165)
                            If kpa >= 0 Then
                                ctrl.Text = CStr(kpa)
                            Else
                                ctrl.Text = "0"
                            End If
                        End If
                    Next i
                Next
                Label4.Text = "(kPa)"
            ElseIf page5(29) = 1 Then
                For Each ctrl In Panel2.Controls
                    For i = 1 To 14
                        If TypeOf (ctrl) Is TextBox And ctrl.Name = "TextBox" & CStr(i) Then
                            kpa = CInt(0.8201 * page5(16 - i) - 2.033)
                            If kpa >= 0 Then
                                ctrl.Text = CStr(kpa)
                            Else
                                ctrl.Text = "0"
                            End If
                        End If
                    Next i
                Next
                Label4.Text = "(kPa)"
            ElseIf page5(29) = 2 Then
                For Each ctrl In Panel2.Controls
                    For i = 1 To 14
                        If TypeOf (ctrl) Is TextBox And ctrl.Name = "TextBox" & CStr(i) Then
                            kpa = CInt(1.2301 * page5(16 - i) - 3.0495)
                            If kpa >= 0 Then
                                ctrl.Text = CStr(kpa)
                            Else
                                ctrl.Text = "0"
                            End If
                        End If
                    Next i
                Next
                Label4.Text = "(kPa)"
            End If
        Else
            ' Otherwise the raw axis values are shown as percentages.
            For Each ctrl In Panel2.Controls
                For i = 1 To 14
                    If TypeOf (ctrl) Is TextBox And ctrl.Name = "TextBox" & CStr(i) Then
                        ctrl.Text = CStr(page5(16 - i))
                    End If
                Next i
            Next
            Label4.Text = "(%)"
        End If

        ' The 3D view is redrawn so it picks up the new axis.
        If showingspark23d Then spark23dform.drawgraph()

    End Sub

    ''' <summary>
    ''' This also clears any power trail, but keeps the yellow selection while the adjust form is
    ''' open.
    ''' </summary>
    Sub CheckColours()
        Try
            Dim i As Integer
            For i = 0 To 251
                ' Yellow cells are skipped only while the adjust form is open, because
                ' changevalmapadjust finds the cells to change by their yellow colour.
                If showingmapadjustform And Me.Buttons(i).BackColor.Equals(Color.Yellow) Then Continue For
                Me.Buttons(i).BackColor = Color.FromArgb(255, 150, 150)
                Me.Buttons(i).ForeColor = Color.Black
            Next
            ' A cursor cell inside that selection stays yellow for the same reason.
            If showingmapadjustform And Me.Buttons(keysitey * 18 + keysitex).BackColor.Equals(Color.Yellow) Then Exit Try
            Me.Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue
            Me.Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Turning tracking on or off sets entered, so the cursor cell regains focus on the next tick.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            traceenable = True
            entered = True
        Else
            traceenable = False
        End If
        entered = True
    End Sub

    ''' <summary>
    ''' Opens the 3D view once; later clicks only bring it forward. Focus then goes back to the
    ''' cursor cell.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Not showingspark23d Then
            spark23dform = New spark23d
            spark23dform.MdiParent = MdiParent
            spark23dform.Show()
            showingspark23d = True
        Else
            spark23dform.BringToFront()
        End If
        Buttons(keysitey * 18 + keysitex).Focus()
    End Sub

    ''' <summary>
    ''' Clearing the flag lets the next Button1 click create a new 3D form.
    ''' </summary>
    Private Sub closed3dspark2() Handles spark23dform.closedform
        showingspark23d = False
    End Sub

    ''' <summary>
    ''' Keys pressed in the 3D view are handled by catchkeys as if they had been pressed here.
    ''' </summary>
    Private Sub kp3dspark2(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles spark23dform.keypressed
        catchkeys(sender, e)
    End Sub

    ''' <summary>
    ''' Turning the trail off repaints every cell pink, which also drops any yellow selection;
    ''' moveblob repaints the cursor cell blue on its next tick.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            powerenable = True
        Else
            powerenable = False
            Dim i As Integer
            For i = 0 To 251
                Buttons(i).BackColor = Color.FromArgb(255, 150, 150)
                Buttons(i).ForeColor = Color.Black
            Next
        End If
        entered = True
    End Sub

End Class
