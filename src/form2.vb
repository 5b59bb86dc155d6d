' Edits a map of 252 byte values, Module1.page0, shown as an 18 column by 14 row grid of cells
' whose column axis comes from page5(141..158) and row axis from page5(2..15). copydatain fills
' the cells from page0 and senddataout writes them back, in raw, time or duty units chosen by
' view. Enter, the page keys, a drag adjustment and the save button each write back and then raise
' an event for other code to act on. A background thread calls moveblob on the window thread every
' 35 ms to move tick marks and highlight panels to the live rpm and load position, and to keep the
' keyed cell, shared through Module1.keysitex and keysitey, painted blue. Dragging across cells
' paints a yellow rectangle and opens mapadjust1, whose changeval event sets or shifts every
' yellow cell; Form2_Load must build the cells before any handler that indexes Buttons runs.
Option Strict Off
Option Explicit On
Imports System.Threading
Public Class Form2

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region " Code Added By Programmer "
    ''' <summary>
    ''' Raised for other code to act on page0: BurnData after a save passes both range checks,
    ''' ClosedF1 from closecode, WriteF1 after Enter or a drag adjustment has copied the cells into
    ''' page0, and writef1byte from gosend on its background thread after each single-cell step.
    ''' </summary>
    Public Event BurnData()
    Public Event ClosedF1()
    Public Event WriteF1()
    Public Event writef1byte()
    ''' <summary>
    ''' Cell index is row * 18 + column with row 0 at the bottom of the grid; every loop here uses
    ''' indices 0 to 251 only.
    ''' </summary>
    Dim Buttons(252) As sites
    ''' <summary>
    ''' t runs tracer for the life of the form; gui runs one gosend pass per burst of page-key
    ''' steps.
    ''' </summary>
    Dim t As Threading.Thread, gui As Threading.Thread
    ''' <summary>
    ''' When True, moveblob copies the live rpmbin and loadbin into the key site each tick.
    ''' </summary>
    Dim traceenable As Boolean = False
    Private WithEvents fuel13dform As Fuel13d
    ''' <summary>
    ''' When True, cells the live position passes through are left dark green.
    ''' </summary>
    Dim powerenable As Boolean = False
    ''' <summary>
    ''' 0 shows raw page0 values, 1 the time view, 2 the duty view; only view 0 cells are editable
    ''' and only view 0 handles keys.
    ''' </summary>
    Dim view As Integer = 0
    Dim loadedpage As Boolean = False
    ''' <summary>
    ''' True means no gosend pass is running; a page key that finds it False sets resend instead of
    ''' starting another thread.
    ''' </summary>
    Dim writtencheck As Boolean = True
    Dim resend As Boolean = False
    ''' <summary>
    ''' The key cell as moveblob last painted it, compared each tick to spot a key change made
    ''' without updating these.
    ''' </summary>
    Dim prevkeysitex As Integer, prevkeysitey As Integer
    ''' <summary>
    ''' A one-shot request for moveblob to put focus on the key cell on its next tick.
    ''' </summary>
    Dim entered As Boolean = False
    ''' <summary>
    ''' Row limits for the Down and Up keys.
    ''' </summary>
    Dim minloadsite As Integer = 0
    Dim maxloadsite As Integer = 13
    ''' <summary>
    ''' Lowest and highest cell values; rebuilt on load, on Enter and on a view change, and widened
    ''' by page-key steps.
    ''' </summary>
    Dim min As Integer = 255, max As Integer = 0
    Dim changedsite(252) As Boolean
    Dim showingfuel13d As Boolean = False
    ''' <summary>
    ''' dragging is set on mouse down; dragged only once moveover has actually grown the rectangle,
    ''' which makes X_Click ignore the click and pressup open the adjust window.
    ''' </summary>
    Dim dragging As Boolean = False, dragged As Boolean = False
    Private WithEvents mapadjustform As mapadjust1
    ''' <summary>
    ''' startdragsite is the cell where the drag began, dragsite the opposite corner of the yellow
    ''' rectangle.
    ''' </summary>
    Dim dragsite As Integer, startdragsite As Integer
    ''' <summary>
    ''' Pixel offsets of the current corner cell from the pressed cell: 42 per column, -22 per row
    ''' upward.
    ''' </summary>
    Dim rowctr As Integer = 0, colctr As Integer = 0
    Dim showingmapadjustform As Boolean = False
    ''' <summary>
    ''' Eight small panels drawn as tick marks around the live position.
    ''' </summary>
    Private lines(8) As Panel
    ''' <summary>
    ''' Builds the 252 cells and eight tick panels, fills axis labels and cells from Module1, then
    ''' starts the tracer thread; loadedpage is set last so ComboBox1 changes are ignored until
    ''' Buttons is filled.
    ''' </summary>
    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim loop1, loop2 As Integer
        ' Shifts every cell 40 px down: row 0 gets Top 302 + 40 = 342 and row 13 gets 342 - 286 =
        ' 56.
        Dim axisoffset As Integer = -40
        For loop1 = 0 To 252 - 1
            changedsite(loop1) = False
            Buttons(loop1) = New sites()
            Dim column As Integer = loop1 Mod 18
            ' Assigning the Double to an Integer rounds, and taking 0.49 first turns that into
            ' whole-number division: index 17 gives 0.944 - 0.49 = 0.454, row 0; index 18 gives
            ' 0.51, row 1; index 251 gives 13.454, row 13. The same expression recurs wherever an
            ' index is split into row and column.
            Dim row As Integer = (loop1 / 18) - 0.49
            Buttons(loop1).Width = 40
            Buttons(loop1).Height = 20
            ' Rows grow upward, so a higher keysitey is a cell further up the screen; rows sit 22
            ' px apart and columns 42 px apart.
            Buttons(loop1).Top = 302 - row * 22 - axisoffset
            Buttons(loop1).Left = 84 + column * 42
            Buttons(loop1).Tag = loop1
            Buttons(loop1).Text = "0"
            Buttons(loop1).MaxLength = 3
            Buttons(loop1).TextAlign = HorizontalAlignment.Center
            ' Tab order follows the index: left to right along a row, then the next row up.
            Buttons(loop1).TabIndex = loop1 + 3
            ' All cells share these four handlers; pressdown, moveover and pressup drive the drag
            ' selection, and X_Click moves the key cell.
            AddHandler Buttons(loop1).Click, AddressOf X_Click
            AddHandler Buttons(loop1).MouseDown, AddressOf Me.pressdown
            AddHandler Buttons(loop1).MouseMove, AddressOf Me.moveover
            AddHandler Buttons(loop1).MouseUp, AddressOf Me.pressup
            Buttons(loop1).BorderStyle = BorderStyle.FixedSingle
        Next
        GroupBox1.Controls.AddRange(Buttons)
        For loop2 = 0 To 252 - 1
            ' Keeps each cell above any other control in GroupBox1.
            Buttons(loop2).BringToFront()
        Next

        ' Panels 0, 2, 7 and 5 are horizontal ticks at the left and right edges of a column, and
        ' 1, 3, 6 and 4 vertical ticks above and below a row; each 5 by 3 block overlaps a 7 by 1
        ' line to form one mark. These bounds fit cell 0, and moveblob replaces them on its first
        ' tick.
        lines(0) = New Panel()
        lines(0).BackColor = Color.FromArgb(0, 0, 0)
        lines(0).Left = 79
        lines(0).Top = 350
        lines(0).Width = 5
        lines(0).Height = 3
        lines(1) = New Panel()
        lines(1).BackColor = Color.FromArgb(0, 0, 0)
        lines(1).Left = 103
        lines(1).Top = 337
        lines(1).Width = 3
        lines(1).Height = 5
        lines(2) = New Panel()
        lines(2).BackColor = Color.FromArgb(0, 0, 0)
        lines(2).Left = 124
        lines(2).Top = 350
        lines(2).Width = 5
        lines(2).Height = 3
        lines(3) = New Panel()
        lines(3).BackColor = Color.FromArgb(0, 0, 0)
        lines(3).Left = 103
        lines(3).Top = 362
        lines(3).Width = 3
        lines(3).Height = 5
        lines(4) = New Panel()
        lines(4).BackColor = Color.FromArgb(0, 0, 0)
        lines(4).Left = 104
        lines(4).Top = 362
        lines(4).Width = 1
        lines(4).Height = 7
        lines(5) = New Panel()
        lines(5).BackColor = Color.FromArgb(0, 0, 0)
        lines(5).Left = 124
        lines(5).Top = 351
        lines(5).Width = 7
        lines(5).Height = 1
        lines(6) = New Panel()
        lines(6).BackColor = Color.FromArgb(0, 0, 0)
        lines(6).Left = 104
        lines(6).Top = 335
        lines(6).Width = 1
        lines(6).Height = 7
        lines(7) = New Panel()
        lines(7).BackColor = Color.FromArgb(0, 0, 0)
        lines(7).Left = 77
        lines(7).Top = 351
        lines(7).Width = 7
        lines(7).Height = 1
        ' Added after the cells and brought to front so the ticks draw over them.
        GroupBox1.Controls.AddRange(lines)

        lines(0).BringToFront()
        lines(1).BringToFront()
        lines(2).BringToFront()
        lines(3).BringToFront()
        lines(4).BringToFront()
        lines(5).BringToFront()
        lines(6).BringToFront()
        lines(7).BringToFront()

        ' Panel3 to Panel5 mark the live cell and its two axis labels; moveblob moves them each
        ' tick.
        Panel3.Visible = True
        Panel4.Visible = True
        Panel5.Visible = True

        copyaxissitesin()
        copydatain()

        ' min and max start at 255 and 0, so this first pass narrows them to the real range of the
        ' loaded values.
        For loop1 = 0 To 251
            If CInt(Buttons(loop1).Text) > max Then max = CInt(Buttons(loop1).Text)
            If CInt(Buttons(loop1).Text) < min Then min = CInt(Buttons(loop1).Text)
        Next

        Try : CheckColours() : Catch : End Try

        ' Partial access disables the 3D, trace and power controls and covers part of the grid
        ' with Panel6; the Right key stops at column 2 to match.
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

        ' Started only once the cells and tick panels exist, since moveblob indexes Buttons and
        ' lines on every tick; IsBackground lets the process end without stopping this thread.
        t = New Thread(AddressOf Me.tracer)
        t.IsBackground = True
        t.Start()
        loadedpage = True
    End Sub
    ''' <summary>
    ''' Closes whichever child windows the showing flags say are open and clears those flags before
    ''' raising ClosedF1.
    ''' </summary>
    Sub closecode()
        If showingfuel13d = True Then
            fuel13dform.Close()
            showingfuel13d = False
        End If
        If showingmapadjustform Then
            mapadjustform.Close()
            showingmapadjustform = False
        End If
        RaiseEvent ClosedF1()
    End Sub
    ''' <summary>
    ''' Starts a drag at the pressed cell: both corners of the rectangle are set to it and it turns
    ''' yellow. dragged stays False until moveover grows the rectangle, so a plain click is still
    ''' handled by X_Click.
    ''' </summary>
    Sub pressdown(ByVal Sender As Object, ByVal E As MouseEventArgs)
        Dim loop1 As Integer
        For loop1 = 0 To 251
            If Sender Is Buttons(loop1) Then
                dragsite = loop1
                startdragsite = loop1
                Buttons(loop1).BackColor = Color.Yellow
                Buttons(loop1).ForeColor = Color.Black
                Exit For
            End If
        Next
        dragging = True
    End Sub
    ''' <summary>
    ''' Grows or shrinks the yellow rectangle one column or row per call. e.X and e.Y are relative
    ''' to the pressed cell, which keeps the mouse while the button is down, so rowctr and colctr
    ''' give the pixel offset of the current corner cell from it.
    ''' </summary>
    Public Sub moveover(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If dragging = True Then
            Dim x, y As Integer
            x = e.X
            y = e.Y
            Dim loop1 As Integer
            ' Moves right when the pointer passes 40 px beyond the corner column's left edge,
            ' unless the corner is in column 17. Example: start and corner at cell 20; x = 45 with
            ' rowctr 0 paints cell 21, makes it the corner and sets rowctr to 42, so the next step
            ' right needs x > 82.
            If x > 40 + rowctr And dragsite Mod 18 < 17 Then
                ' Of each pair of loops only the one with a non-negative bound runs, chosen by
                ' whether the corner is above or below the start row, and it paints the new column
                ' from the corner row back to the start row. With equal rows both run once on the
                ' same cell.
                For loop1 = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                    Buttons(dragsite + 1 - 18 * loop1).BackColor = Color.Yellow
                Next
                For loop1 = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                    Buttons(dragsite + 1 + 18 * loop1).BackColor = Color.Yellow
                Next
                Buttons(dragsite + 1).BackColor = Color.Yellow
                dragged = True
                dragsite = dragsite + 1
                rowctr = rowctr + 42
                ' A corner column back at or past the start column means the step shrank the
                ' rectangle, so the column left behind returns to pale green.
                If dragsite Mod 18 <= startdragsite Mod 18 Then
                    For loop1 = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                        Buttons(dragsite - 1 - 18 * loop1).BackColor = Color.FromArgb(152, 251, 152)
                    Next
                    For loop1 = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                        Buttons(dragsite - 1 + 18 * loop1).BackColor = Color.FromArgb(152, 251, 152)
                    Next
                End If
            ElseIf x < -9 + rowctr And dragsite Mod 18 > 0 Then
                ' Left mirrors right: the trigger is 9 px before the corner column's left edge,
                ' and column 0 is the limit.
                For loop1 = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                    Buttons(dragsite - 1 - 18 * loop1).BackColor = Color.Yellow
                Next
                For loop1 = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                    Buttons(dragsite - 1 + 18 * loop1).BackColor = Color.Yellow
                Next
                Buttons(dragsite - 1).BackColor = Color.Yellow
                dragged = True
                dragsite = dragsite - 1
                rowctr = rowctr - 42
                If dragsite Mod 18 >= startdragsite Mod 18 Then
                    For loop1 = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                        Buttons(dragsite + 1 - 18 * loop1).BackColor = Color.FromArgb(152, 251, 152)
                    Next
                    For loop1 = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                        Buttons(dragsite + 1 + 18 * loop1).BackColor = Color.FromArgb(152, 251, 152)
                    Next
                End If
            End If
            'colour up/down
            If y < -5 + colctr And CInt((dragsite / 18) - 0.49) < 13 Then
                ' Up is row + 1 and index + 18, since row 0 is lowest. It triggers when y is more
                ' than 5 px above the corner cell's top, colctr drops 22 per row, and row 13 is
                ' the limit. The column loops work like the row loops above.
                For loop1 = 0 To (dragsite Mod 18) - (startdragsite Mod 18)
                    Buttons(dragsite + 18 - loop1).BackColor = Color.Yellow
                Next
                For loop1 = 0 To (startdragsite Mod 18) - (dragsite Mod 18)
                    Buttons(dragsite + 18 + loop1).BackColor = Color.Yellow
                Next
                dragged = True
                dragsite = dragsite + 18
                colctr = colctr - 22
                If CInt((dragsite / 18) - 0.49) <= CInt((startdragsite / 18) - 0.49) Then
                    For loop1 = 0 To (dragsite Mod 18) - (startdragsite Mod 18)
                        Buttons(dragsite - 18 - loop1).BackColor = Color.FromArgb(152, 251, 152)
                    Next
                    For loop1 = 0 To (startdragsite Mod 18) - (dragsite Mod 18)
                        Buttons(dragsite - 18 + loop1).BackColor = Color.FromArgb(152, 251, 152)
                    Next
                End If
            ElseIf y > 19 + colctr And CInt((dragsite / 18) - 0.49) > 0 Then
                ' Down mirrors up: y past 19, the bottom of a 20 px cell offset by colctr, moves
                ' the corner a row lower, down to row 0.
                For loop1 = 0 To (dragsite Mod 18) - (startdragsite Mod 18)
                    Buttons(dragsite - 18 - loop1).BackColor = Color.Yellow
                Next
                For loop1 = 0 To (startdragsite Mod 18) - (dragsite Mod 18)
                    Buttons(dragsite - 18 + loop1).BackColor = Color.Yellow
                Next
                dragged = True
                dragsite = dragsite - 18
                colctr = colctr + 22
                If CInt((dragsite / 18) - 0.49) >= CInt((startdragsite / 18) - 0.49) Then
                    For loop1 = 0 To (dragsite Mod 18) - (startdragsite Mod 18)
                        Buttons(dragsite + 18 - loop1).BackColor = Color.FromArgb(152, 251, 152)
                    Next
                    For loop1 = 0 To (startdragsite Mod 18) - (dragsite Mod 18)
                        Buttons(dragsite + 18 + loop1).BackColor = Color.FromArgb(152, 251, 152)
                    Next
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' After a real drag, opens the adjust window once or brings the open one forward; the yellow
    ''' cells stay selected until it closes. Focus then returns to the key cell whether or not a
    ''' drag happened.
    ''' </summary>
    Public Sub pressup(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If dragged = True Then
            rowctr = 0 : colctr = 0
            dragging = False
            If showingmapadjustform = False Then
                mapadjustform = New mapadjust1
                mapadjustform.MdiParent = Me.MdiParent
                mapadjustform.Show()
                showingmapadjustform = True
            Else
                mapadjustform.BringToFront()
            End If
        End If

        Buttons(Module1.keysitey * 18 + Module1.keysitex).Focus()
        Buttons(Module1.keysitey * 18 + Module1.keysitex).SelectAll()
    End Sub
    ''' <summary>
    ''' Every cell, the key cell included, goes back to pale green until the next moveblob tick
    ''' paints the key blue again; clearing dragged lets clicks move the key again.
    ''' </summary>
    Private Sub closedmapadjust() Handles mapadjustform.closedform
        showingmapadjustform = False
        For loop1 = 0 To 251
            Buttons(loop1).BackColor = Color.FromArgb(152, 251, 152)
        Next
        dragged = False
    End Sub
    ''' <summary>
    ''' Applies the adjust window's change to every yellow cell: func 0 sets val, 1 adds it with 255
    ''' as ceiling, 2 subtracts it with 0 as floor, and other func values change nothing. Example: a
    ''' cell at 250 with func 1 and val 10 becomes 255. The cells are then copied into page0 in the
    ''' current view's units.
    ''' </summary>
    Private Sub changevalmapadjust(ByVal func As Integer, ByVal val As Integer) Handles mapadjustform.changeval
        Try
        For loop1 = 0 To 251
            If Buttons(loop1).BackColor.Equals(Color.Yellow) = True Then
                If func = 0 Then
                    Buttons(loop1).Text = val
                ElseIf func = 1 Then
                    If CDbl(Buttons(loop1).Text) + val < 256 Then
                        Buttons(loop1).Text = CDbl(Buttons(loop1).Text) + val
                    Else
                        Buttons(loop1).Text = 255
                    End If
                ElseIf func = 2 Then
                    If CDbl(Buttons(loop1).Text) - val > -1 Then
                        Buttons(loop1).Text = CDbl(Buttons(loop1).Text) - val
                    Else
                        Buttons(loop1).Text = 0
                    End If
                End If
            End If
        Next
        senddataout()
        RaiseEvent WriteF1()
        If showingfuel13d Then fuel13dform.update3d()
        Catch ex As Exception
            ' A cell that is not a number, a blank one included, stops the adjustment.
            System.Windows.Forms.MessageBox.Show("Incremental fuel value must be 0 - 255", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Every 35 ms, hands moveblob to the window thread through Invoke, which waits until it has
    ''' run. Any exception, as when Invoke fails once the window is gone, ends the loop and the
    ''' thread.
    ''' </summary>
    Sub tracer()
        Try
            Dim d As New MethodInvoker(AddressOf Me.moveblob)
            While True
                System.Threading.Thread.Sleep(35)
                Me.Invoke(d)
            End While
        Catch : End Try
    End Sub
    ''' <summary>
    ''' Draws the live position and keeps cell colours and focus in step with keysitex and keysitey.
    ''' Module1.rpmbin and loadbin pick the cell; rpm, tps and map place the tick marks between cell
    ''' centres.
    ''' </summary>
    Private Sub moveblob()
        Dim linex As Integer, liney As Integer
        ' Panel3 follows the live cell at 42 px per column and 22 px per row upward; Panel4 and
        ' Panel5 move along the column and row axes to the matching labels.
        linex = 82 + (Module1.rpmbin * 42)
        liney = 340 - (Module1.loadbin * 22)
        Panel3.SetBounds(linex, liney, Panel3.Width, Panel3.Height)
        Panel4.SetBounds(linex - 80, 2, 44, 24)
        Panel5.SetBounds(2, liney - 52, 32, 24)

        ' The vertical ticks sit across the column in proportion to where rpm / 50 falls between
        ' this column's axis entry and the next. Column 17, and values below the first entry, pin
        ' them to the centre of the last or first column (817 = 103 + 42 * 17). Example: rpmbin 2,
        ' entries 20 and 30, rpm 1250 gives 25, halfway, so linex = 103 + 84 + 21 = 208.
        If (Module1.rpmbin = 17) Then
            linex = 817
        ElseIf Module1.rpm / 50 < Module1.page5(141) Then
            linex = 103
        Else
            linex = 103 + (42 * Module1.rpmbin) + 42 * ((Module1.rpm / 50 - Module1.page5(141 + Module1.rpmbin)) / (Module1.page5(142 + Module1.rpmbin) - Module1.page5(141 + Module1.rpmbin)))
        End If
        lines(1).SetBounds(linex, 337 - (Module1.loadbin * 22), 3, 5)
        lines(3).SetBounds(linex, 362 - (Module1.loadbin * 22), 3, 5)
        lines(6).SetBounds(linex + 1, 335 - (Module1.loadbin * 22), 1, 7)
        lines(4).SetBounds(linex + 1, 362 - (Module1.loadbin * 22), 1, 7)

        ' The horizontal ticks do the same on the row axis. A non-zero page5(71) compares tps with
        ' page5(2..15) directly; otherwise map is compared with those entries after one of three
        ' linear conversions picked by page5(29), the same ones copyaxissitesin uses for the kPa
        ' labels. 350 places the tick at row 0 and 64 = 350 - 22 * 13 at row 13.
        If Module1.page5(71) <> 0 Then
            If Module1.tps < Module1.page5(2) Then
                liney = 350
            ElseIf Module1.tps > Module1.page5(15) Or Module1.loadbin = 13 Then
                liney = 64
            Else
                liney = 350 - (22 * Module1.loadbin) - 22 * ((Module1.tps - Module1.page5(2 + Module1.loadbin)) / (Module1.page5(3 + Module1.loadbin) - Module1.page5(2 + Module1.loadbin)))
            End If
        ElseIf Module1.page5(29) = 0 Then
            If Module1.map < (0.41 * Module1.page5(2) - 1.0165) Then
                liney = 350
            ElseIf Module1.map > (0.41 * Module1.page5(15) - 1.0165) Or Module1.loadbin = 13 Then
                liney = 64
            Else
                liney = 350 - (22 * Module1.loadbin) - 22 * ((Module1.map - (0.41 * Module1.page5(2 + Module1.loadbin) - 1.0165)) / ((0.41 * Module1.page5(3 + Module1.loadbin) - 1.0165) - (0.41 * Module1.page5(2 + Module1.loadbin) - 1.0165)))
            End If
        ElseIf Module1.page5(29) = 1 Then
            If Module1.map < (0.8201 * Module1.page5(2) - 2.033) Then
                liney = 350
            ElseIf Module1.map > (0.8201 * Module1.page5(15) - 2.033) Or Module1.loadbin = 13 Then
                liney = 64
            Else
                liney = 350 - (22 * Module1.loadbin) - 22 * ((Module1.map - (0.8201 * Module1.page5(2 + Module1.loadbin) - 2.033)) / ((0.8201 * Module1.page5(3 + Module1.loadbin) - 2.033) - (0.8201 * Module1.page5(2 + Module1.loadbin) - 2.033)))
            End If
        Else
            If Module1.map < (1.2301 * Module1.page5(2) - 3.0495) Then
                liney = 350
            ElseIf Module1.map > (1.2301 * Module1.page5(15) - 3.0495) Or Module1.loadbin = 13 Then
                liney = 64
            Else
                liney = 350 - (22 * Module1.loadbin) - 22 * ((Module1.map - (1.2301 * Module1.page5(2 + Module1.loadbin) - 3.0495)) / ((1.2301 * Module1.page5(3 + Module1.loadbin) - 3.0495) - (1.2301 * Module1.page5(2 + Module1.loadbin) - 3.0495)))
            End If
        End If

        lines(0).SetBounds(79 + (Module1.rpmbin * 42), liney, 5, 3)
        lines(2).SetBounds(124 + (Module1.rpmbin * 42), liney, 5, 3)
        lines(7).SetBounds(77 + (Module1.rpmbin * 42), liney + 1, 7, 1)
        lines(5).SetBounds(124 + (Module1.rpmbin * 42), liney + 1, 7, 1)

        ' Before the key cell is repainted, the cell painted blue on the last tick returns to pale
        ' green, or to dark green with the power trail on. In that mode the live cell is darkened
        ' as well, so cells the engine passes through stay dark until CheckColours or unticking
        ' CheckBox2 clears them; yellow cells are left alone.
        If powerenable = False Then
            If Buttons(prevkeysitey * 18 + prevkeysitex).BackColor.Equals(Color.Yellow) = False Then
                Buttons(prevkeysitey * 18 + prevkeysitex).BackColor = Color.FromArgb(152, 251, 152)
                Buttons(prevkeysitey * 18 + prevkeysitex).ForeColor = Color.Black
            End If
        Else
            If Buttons(prevkeysitey * 18 + prevkeysitex).BackColor.Equals(Color.Yellow) = False Then
                Buttons(prevkeysitey * 18 + prevkeysitex).BackColor = Color.FromArgb(50, 150, 50)
                Buttons(prevkeysitey * 18 + prevkeysitex).ForeColor = Color.Black
            End If
            If Buttons(Module1.loadbin * 18 + Module1.rpmbin).BackColor.Equals(Color.Yellow) = False Then Buttons(Module1.loadbin * 18 + Module1.rpmbin).BackColor = Color.FromArgb(50, 150, 50)
        End If
        ' With trace on the key follows the live cell, and the change check below then moves focus
        ' to it.
        If traceenable = True Then
            Module1.keysitey = Module1.loadbin
            Module1.keysitex = Module1.rpmbin
        End If
        ' A key change that did not update prevkeysitex and prevkeysitey, as with trace, sets
        ' entered here.
        If prevkeysitey <> Module1.keysitey Or prevkeysitex <> Module1.keysitex Then entered = True
        prevkeysitey = Module1.keysitey : prevkeysitex = Module1.keysitex
        If Buttons(Module1.keysitey * 18 + Module1.keysitex).BackColor.Equals(Color.Yellow) = False Then
            Buttons(Module1.keysitey * 18 + Module1.keysitex).BackColor = Color.Blue
            Buttons(Module1.keysitey * 18 + Module1.keysitex).ForeColor = Color.White
        End If
        ' Focus moves only while the form or one of its cells has focus. entered makes each move a
        ' one-shot.
        If entered = True And Me.ContainsFocus Then
            Buttons(Module1.keysitey * 18 + Module1.keysitex).Focus()
            Buttons(Module1.keysitey * 18 + Module1.keysitex).SelectAll()
            entered = False
        End If

    End Sub
    ''' <summary>
    ''' Entering the form asks the next moveblob tick to put focus on the key cell.
    ''' </summary>
    Private Sub Form2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        entered = True
    End Sub
    ''' <summary>
    ''' In view 0, and not at the end of a drag, makes the clicked cell the key: the old key goes
    ''' pale green and the new one blue. The prev fields follow so moveblob sees no change, and
    ''' entered lets the next tick move focus if the form holds it.
    ''' </summary>
    Sub X_Click(ByVal Sender As Object, ByVal E As System.EventArgs)
        If view = 0 And dragged = False Then
            Dim loop1 As Integer
            For loop1 = 0 To 251
                If Sender Is Buttons(loop1) Then
                    Buttons(Module1.keysitey * 18 + Module1.keysitex).BackColor = Color.FromArgb(152, 251, 152)
                    Buttons(Module1.keysitey * 18 + Module1.keysitex).ForeColor = Color.Black
                    Module1.keysitex = loop1 Mod 18
                    Module1.keysitey = (loop1 / 18) - 0.49
                    prevkeysitex = Module1.keysitex : prevkeysitey = Module1.keysitey : entered = True
                    Buttons(Module1.keysitey * 18 + Module1.keysitex).BackColor = Color.Blue
                    Buttons(Module1.keysitey * 18 + Module1.keysitex).ForeColor = Color.White
                    Buttons(Module1.keysitey * 18 + Module1.keysitex).SelectAll()
                    Exit For
                End If
            Next loop1
        End If
    End Sub
    Private Sub catchkeys2(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' KeyPreview is on, so the form sees every key before the cell. s or S saves; apart from
        ' digits and backspace, nothing reaches the cells.
        If e.KeyChar = "s" Or e.KeyChar = "S" Then
            ' Save gets the key-press args as its EventArgs; Handled keeps the letter out of the
            ' cell.
            Button1456_Click(Button1456, e)
            e.Handled = True
        ElseIf Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = ControlChars.Back) Then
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
                ' The event is raised on the gui thread, so its handlers run there, between the
                ' two Invokes, while the window thread stays free to take more key presses.
                RaiseEvent writef1byte()
                Me.Invoke(New MethodInvoker(Sub()
                                                If showingfuel13d Then fuel13dform.update3d()
                                                ' Example: two PageUp presses during one pass set
                                                ' resend once, and the next pass sends both steps,
                                                ' since senddataout copies all 252 cells.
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
    ''' Keyboard handling for the grid, also fed by the 3D window's key events; it acts only in view
    ''' 0, where cells hold raw page0 values. Enter commits every cell, the page keys step the key
    ''' cell by one and send in the background, and the arrows move the key.
    ''' </summary>
    Sub catchkeys(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If view = 0 Then
            If e.KeyCode = Keys.Enter Then
                Try
                    ' Enter checks every cell before writing any. A blank cell is refilled from
                    ' page0; a cell outside 0..255 is reset to its page0 value and stops the
                    ' commit through the Catch, so page0 is written only when all 252 pass. Text
                    ' that is not a number stops it the same way, through CDbl.
                    max = 0 : min = 255
                    changedsite(Module1.keysitey * 18 + Module1.keysitex) = True
                    For loop1 = 0 To 251
                        If Buttons(loop1).Text = "" Then
                            Buttons(loop1).Text = Module1.page0(loop1)
                        End If
                        If CDbl(Buttons(loop1).Text) > max Then
                            max = CInt(Buttons(loop1).Text)
                        ElseIf CDbl(Buttons(loop1).Text) < min Then
                            min = CInt(Buttons(loop1).Text)
                        End If
                        If CDbl(Buttons(loop1).Text) > 255 Or CDbl(Buttons(loop1).Text) < 0 Then
                            Buttons(loop1).Text = Module1.page0(loop1)
                            Throw (New ArgumentException("Exception"))
                        End If
                    Next loop1
                    senddataout()
                    RaiseEvent WriteF1()
                    CheckColours()
                    If showingfuel13d Then fuel13dform.update3d()
                Catch ex As Exception
                    If view = 0 Then
                        System.Windows.Forms.MessageBox.Show("Incremental fuel value must be 0 - 255", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ElseIf view = 1 Then
                        System.Windows.Forms.MessageBox.Show("Injection time out of range", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        System.Windows.Forms.MessageBox.Show("Duty cycle out of range", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End Try
            ElseIf e.KeyCode = Keys.PageUp Then
                Try
                    ' PageUp adds 1 up to 255 and PageDown takes 1 down to 0. A cell already at
                    ' the limit is left alone, as is one whose text is not a number, through the
                    ' empty Catch.
                    If CDbl(Buttons(Module1.keysitey * 18 + Module1.keysitex).Text) < 255 Then
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).Text = CDbl(Buttons(Module1.keysitey * 18 + Module1.keysitex).Text) + 1
                        changedsite(Module1.keysitey * 18 + Module1.keysitex) = True
                        If CDbl(Buttons(Module1.keysitey * 18 + Module1.keysitex).Text) > max Then max = CInt(Buttons(Module1.keysitey * 18 + Module1.keysitex).Text)
                        ' writtencheck stays False until gosend finishes, so key presses during a
                        ' send start no further thread; they set resend, and gosend sends again.
                        If writtencheck = True Then
                            writtencheck = False
                            gui = New Threading.Thread(AddressOf Me.gosend)
                            gui.IsBackground = True
                            gui.Start()
                        Else
                            resend = True
                        End If
                    End If
                    Buttons(Module1.keysitey * 18 + Module1.keysitex).SelectAll()
                Catch
                End Try
            ElseIf e.KeyCode = Keys.PageDown Then
                Try
                    If CDbl(Buttons(Module1.keysitey * 18 + Module1.keysitex).Text) > 0 Then
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).Text = CDbl(Buttons(Module1.keysitey * 18 + Module1.keysitex).Text) - 1
                        changedsite(Module1.keysitey * 18 + Module1.keysitex) = True
                        If CDbl(Buttons(Module1.keysitey * 18 + Module1.keysitex).Text) < min Then min = CInt(Buttons(Module1.keysitey * 18 + Module1.keysitex).Text)
                        If writtencheck = True Then
                            writtencheck = False
                            gui = New Threading.Thread(AddressOf Me.gosend)
                            gui.IsBackground = True
                            gui.Start()
                        Else
                            resend = True
                        End If
                    End If
                    Buttons(Module1.keysitey * 18 + Module1.keysitex).SelectAll()
                Catch ex As Exception
                End Try
            ElseIf e.KeyCode = Keys.Right Then
                Try
                    ' With partial access the cursor stops at column 2, the last one Panel6 leaves
                    ' visible.
                    Dim lastcolumn As Integer
                    If Module1.partialaccess = True Then lastcolumn = 2 Else lastcolumn = 17
                    ' Before the key leaves a cell, an out-of-range value is reset to page0. Text
                    ' that is not a number throws instead, the Catch resets it, and the key stays
                    ' put. The prev fields follow the key so moveblob sees no change of its own,
                    ' and entered is set directly.
                    If Module1.keysitex < lastcolumn Then
                        If CDbl(Buttons(Module1.keysitey * 18 + Module1.keysitex).Text) > 255 Or CDbl(Buttons(Module1.keysitey * 18 + Module1.keysitex).Text) < 0 Then
                            Buttons(Module1.keysitey * 18 + Module1.keysitex).Text = Module1.page0(Module1.keysitey * 18 + Module1.keysitex)
                        End If
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).BackColor = Color.FromArgb(152, 251, 152)
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).ForeColor = Color.Black
                        Module1.keysitex = Module1.keysitex + 1
                        prevkeysitex = Module1.keysitex
                        entered = True
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).BackColor = Color.Blue
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).ForeColor = Color.White
                    End If
                    Buttons(Module1.keysitey * 18 + Module1.keysitex).Focus()
                    Buttons(Module1.keysitey * 18 + Module1.keysitex).SelectAll()
                Catch
                    Buttons(Module1.keysitey * 18 + Module1.keysitex).Text = Module1.page0(Module1.keysitey * 18 + Module1.keysitex)
                End Try
            ElseIf e.KeyCode = Keys.Left Then
                Try
                    ' Left mirrors Right, down to column 0, with no partial-access limit.
                    If Module1.keysitex > 0 Then
                        If CDbl(Buttons(Module1.keysitey * 18 + Module1.keysitex).Text) > 255 Or CDbl(Buttons(Module1.keysitey * 18 + Module1.keysitex).Text) < 0 Then
                            Buttons(Module1.keysitey * 18 + Module1.keysitex).Text = Module1.page0(Module1.keysitey * 18 + Module1.keysitex)
                        End If
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).BackColor = Color.FromArgb(152, 251, 152)
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).ForeColor = Color.Black
                        Module1.keysitex = Module1.keysitex - 1
                        prevkeysitex = Module1.keysitex
                        entered = True
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).BackColor = Color.Blue
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).ForeColor = Color.White
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).Focus()
                    End If
                    Buttons(Module1.keysitey * 18 + Module1.keysitex).SelectAll()
                Catch
                    Buttons(Module1.keysitey * 18 + Module1.keysitex).Text = Module1.page0(Module1.keysitey * 18 + Module1.keysitex)
                End Try
            ElseIf e.KeyCode = Keys.Up Then
                Try
                    ' Up moves one row higher on screen, index + 18, until maxloadsite; Down moves
                    ' one row lower, to minloadsite.
                    If Module1.keysitey < maxloadsite Then
                        If CDbl(Buttons(Module1.keysitey * 18 + Module1.keysitex).Text) > 255 Or CDbl(Buttons(Module1.keysitey * 18 + Module1.keysitex).Text) < 0 Then
                            Buttons(Module1.keysitey * 18 + Module1.keysitex).Text = Module1.page0(Module1.keysitey * 18 + Module1.keysitex)
                        End If
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).BackColor = Color.FromArgb(152, 251, 152)
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).ForeColor = Color.Black
                        Module1.keysitey = Module1.keysitey + 1
                        prevkeysitey = Module1.keysitey
                        entered = True
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).BackColor = Color.Blue
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).ForeColor = Color.White
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).Focus()
                    End If
                    Buttons(Module1.keysitey * 18 + Module1.keysitex).SelectAll()
                Catch
                    Buttons(Module1.keysitey * 18 + Module1.keysitex).Text = Module1.page0(Module1.keysitey * 18 + Module1.keysitex)
                End Try
            ElseIf e.KeyCode = Keys.Down Then
                Try
                    If Module1.keysitey > minloadsite Then
                        If CDbl(Buttons(Module1.keysitey * 18 + Module1.keysitex).Text) > 255 Or CDbl(Buttons(Module1.keysitey * 18 + Module1.keysitex).Text) < 0 Then
                            Buttons(Module1.keysitey * 18 + Module1.keysitex).Text = Module1.page0(Module1.keysitey * 18 + Module1.keysitex)
                        End If
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).BackColor = Color.FromArgb(152, 251, 152)
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).ForeColor = Color.Black
                        Module1.keysitey = Module1.keysitey - 1
                        prevkeysitey = Module1.keysitey
                        entered = True
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).BackColor = Color.Blue
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).ForeColor = Color.White
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).Focus()
                        Buttons(Module1.keysitey * 18 + Module1.keysitex).SelectionStart = 1
                    End If
                    Buttons(Module1.keysitey * 18 + Module1.keysitex).SelectAll()
                Catch
                    Buttons(Module1.keysitey * 18 + Module1.keysitex).Text = Module1.page0(Module1.keysitey * 18 + Module1.keysitex)
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' The save button, also called for the s key.
    ''' </summary>
    Private Sub Button1456_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1456.Click
        Try
            For loop1 = 0 To 251
                ' As with Enter, the first cell outside 0..255 is reset from page0 and the save is
                ' abandoned. Unlike Enter, a blank cell is not refilled: it makes CDbl throw,
                ' which ends in the same message.
                If CDbl(Buttons(loop1).Text) > 255 Or CDbl(Buttons(loop1).Text) < 0 Then
                    Buttons(loop1).Text = Module1.page0(loop1)
                    Throw (New ArgumentException("Exception"))
                End If
            Next loop1
            senddataout()

            ' page0 is checked again after the copy, since in the time and duty-cycle views the
            ' converted values can leave 0..255 while the displayed ones pass. Such a value is
            ' held to 0..255, and the cells show page0 again in the view's units.
            For loop1 = 0 To 251
                If Module1.page0(loop1) > 255 Or Module1.page0(loop1) < 0 Then
                    Module1.page0(loop1) = Math.Max(0, Math.Min(255, Module1.page0(loop1)))
                    copydatain()
                    Throw (New ArgumentException("Exception"))
                End If
            Next loop1

            ' BurnData is raised only after page0 is written and both checks pass; CheckColours
            ' then also clears any power trail.
            RaiseEvent BurnData()
            If showingfuel13d Then fuel13dform.update3d()
            CheckColours()
        Catch ex As Exception
            If view = 0 Then
                System.Windows.Forms.MessageBox.Show("Incremental fuel value must be 0 - 255", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf view = 1 Then
                System.Windows.Forms.MessageBox.Show("Injection time out of range", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                System.Windows.Forms.MessageBox.Show("Duty cycle out of range", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Try
        ' Focus returns to the key cell after success or after the message.
        Buttons(Module1.keysitey * 18 + Module1.keysitex).Focus()
    End Sub
    ''' <summary>
    ''' Fills every cell from page0 in view's units. View 0 shows raw values. View 1 shows page0 *
    ''' injres / 1000 to two decimals, so 100 with injres 20 shows 2.00. View 2 multiplies that
    ''' product by 0.0833 and the column's axis entry page5(141 + column) and rounds, so the same
    ''' cell under an entry of 60 shows CInt(9.996) = 10.
    ''' </summary>
    Private Sub copydatain()
        Dim loop1 As Integer
        If view = 0 Then
            For loop1 = 0 To 251
                Buttons(loop1).Text = Module1.page0(loop1)
            Next
        ElseIf view = 1 Then
            For loop1 = 0 To 251
                Buttons(loop1).Text = (Module1.page0(loop1) * (Module1.injres / 1000)).ToString("N2")
            Next
        Else
            For loop1 = 0 To 251
                Dim axiscode As Integer = Module1.page5((loop1 Mod 18) + 141)
                Buttons(loop1).Text = CStr(CInt(Module1.page0(loop1) * (Module1.injres / 1000) * 0.0833 * axiscode))
            Next
        End If
    End Sub
    ''' <summary>
    ''' The inverse of copydatain: every cell goes back into page0 for the current view. In view 0
    ''' CInt rounds decimal text and throws on a blank or non-number, leaving the earlier cells
    ''' already written; each caller here catches that. In view 1, text 2.00 with injres 20 gives
    ''' 100.
    ''' </summary>
    Private Sub senddataout()
        Dim loop1 As Integer
        If view = 0 Then
            For loop1 = 0 To 251
                Module1.page0(loop1) = CInt(Buttons(loop1).Text)
            Next
        ElseIf view = 1 Then
            For loop1 = 0 To 251
                Module1.page0(loop1) = CDbl(Buttons(loop1).Text) / (Module1.injres / 1000)
            Next
        Else
            For loop1 = 0 To 251
                Dim axiscode As Integer = Module1.page5((loop1 Mod 18) + 141)
                ' The duty shown is rounded to whole percent, so only a cell that no longer shows
                ' what copydatain made of page0 is converted back.
                If Buttons(loop1).Text <> CStr(CInt(Module1.page0(loop1) * (Module1.injres / 1000) * 0.0833 * axiscode)) Then
                    ' Example: text changed to 12 under entry 60 with injres 20 gives 12 / 4.998 /
                    ' 0.02 = 120.05, stored as 120.
                    Module1.page0(loop1) = CInt(CDbl(Buttons(loop1).Text) / (0.0833 * axiscode) / (Module1.injres / 1000))
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Writes the axis labels from page5: TextBox15..32 show the 18 column entries times 50, and
    ''' TextBox1..14 show the row entries from page5(15) down to page5(2), TextBox1 taking
    ''' page5(15). The row labels are found by name among Panel2's own controls.
    ''' </summary>
    Sub copyaxissitesin()
        TextBox15.Text = CStr(Module1.page5(141) * 50)
        TextBox16.Text = CStr(Module1.page5(142) * 50)
        TextBox17.Text = CStr(Module1.page5(143) * 50)
        TextBox18.Text = CStr(Module1.page5(144) * 50)
        TextBox19.Text = CStr(Module1.page5(145) * 50)
        TextBox20.Text = CStr(Module1.page5(146) * 50)
        TextBox21.Text = CStr(Module1.page5(147) * 50)
        TextBox22.Text = CStr(Module1.page5(148) * 50)
        TextBox23.Text = CStr(Module1.page5(149) * 50)
        TextBox24.Text = CStr(Module1.page5(150) * 50)
        TextBox25.Text = CStr(Module1.page5(151) * 50)
        TextBox26.Text = CStr(Module1.page5(152) * 50)
        TextBox27.Text = CStr(Module1.page5(153) * 50)
        TextBox28.Text = CStr(Module1.page5(154) * 50)
        TextBox29.Text = CStr(Module1.page5(155) * 50)
        TextBox30.Text = CStr(Module1.page5(156) * 50)
        TextBox31.Text = CStr(Module1.page5(157) * 50)
        TextBox32.Text = CStr(Module1.page5(158) * 50)

        ' A page5(71) of 0 gives kPa labels from one of three linear conversions picked by
        ' page5(29), with negatives shown as 0; a page5(29) other than 0, 1 or 2 leaves the row
        ' labels unchanged. Otherwise the raw entries are shown as percent. Example with page5(29)
        ' 0 and an entry of 250: 0.41 * 250 - 1.0165 = 101.48, shown as 101.
        If Module1.page5(71) = 0 Then
            If Module1.page5(29) = 0 Then
                For Each ctl As Control In Panel2.Controls
                    Dim loop1 As Integer
                    For loop1 = 1 To 14
                        If TypeOf ctl Is TextBox And ctl.Name = "TextBox" & loop1 Then
                            Dim kpa As Integer = CInt((0.41 * Module1.page5(16 - loop1)) - 1.0165)
                            If kpa >= 0 Then ctl.Text = kpa Else ctl.Text = 0
                        End If
                    Next loop1
                Next
                Label4.Text = "(kPa)"
            ElseIf Module1.page5(29) = 1 Then
                For Each ctl As Control In Panel2.Controls
                    Dim loop1 As Integer
                    For loop1 = 1 To 14
                        If TypeOf ctl Is TextBox And ctl.Name = "TextBox" & loop1 Then
                            Dim kpa = CInt((0.8201 * Module1.page5(16 - loop1)) - 2.033)
                            If kpa >= 0 Then ctl.Text = kpa Else ctl.Text = 0
                        End If
                    Next loop1
                Next
                Label4.Text = "(kPa)"
            ElseIf Module1.page5(29) = 2 Then
                For Each ctl As Control In Panel2.Controls
                    Dim loop1 As Integer
                    For loop1 = 1 To 14
                        If TypeOf ctl Is TextBox And ctl.Name = "TextBox" & loop1 Then
                            Dim kpa = CInt((1.2301 * Module1.page5(16 - loop1)) - 3.0495)
                            If kpa >= 0 Then ctl.Text = kpa Else ctl.Text = 0
                        End If
                    Next loop1
                Next
                Label4.Text = "(kPa)"
            End If
        Else
            For Each ctl As Control In Panel2.Controls
                Dim loop1 As Integer
                For loop1 = 1 To 14
                    If TypeOf ctl Is TextBox And ctl.Name = "TextBox" & loop1 Then ctl.Text = CInt(Module1.page5(16 - loop1))
                Next loop1
            Next
            Label4.Text = "(%)"
        End If
        ' An open 3D view is redrawn so its axes match the new labels.
        If showingfuel13d = True Then fuel13dform.drawgraph()
    End Sub
    ''' <summary>
    ''' Resets every cell to pale green, which clears the power-run trail, but keeps a drag
    ''' selection's yellow while the adjust window is open; then marks the keyed cell blue in the
    ''' Incremental view.
    ''' </summary>
    Sub CheckColours()
        Try
            Dim loop1 As Integer

            For loop1 = 0 To 251
                If showingmapadjustform And Buttons(loop1).BackColor.Equals(Color.Yellow) Then Continue For
                Buttons(loop1).BackColor = Color.FromArgb(152, 251, 152)
                Buttons(loop1).ForeColor = Color.Black
            Next loop1
            ' In views 1 and 2 the key cell is not painted blue here, though moveblob's next tick
            ' paints it anyway.
            If view = 0 And (showingmapadjustform And Buttons(Module1.keysitey * 18 + Module1.keysitex).BackColor.Equals(Color.Yellow)) = False Then
                Buttons(Module1.keysitey * 18 + Module1.keysitex).BackColor = Color.Blue
                Buttons(Module1.keysitey * 18 + Module1.keysitex).ForeColor = Color.White
            End If
        Catch : End Try
    End Sub
    ''' <summary>
    ''' Trace on makes moveblob copy the live cell into the key each tick; either way, entered asks
    ''' the next tick to move focus.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then traceenable = True : entered = True Else traceenable = False
        entered = True
    End Sub
    ''' <summary>
    ''' Switches view only once Form2_Load has built the cells; views 1 and 2 make every cell
    ''' read-only. The cells are refilled in the new units and min and max rebuilt, CInt rounding
    ''' view 1's decimal text for that.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If loadedpage = True Then
            If ComboBox1.SelectedIndex = 0 Then
                view = 0
                For loop1 = 0 To 251
                    Buttons(loop1).ReadOnly = False
                Next
            ElseIf ComboBox1.SelectedIndex = 1 Then
                view = 1
                For loop1 = 0 To 251
                    Buttons(loop1).ReadOnly = True
                Next
            Else
                view = 2
                For loop1 = 0 To 251
                    Buttons(loop1).ReadOnly = True
                Next
            End If
            copydatain()
            max = 0 : min = 255
            For loop1 = 0 To 251
                If CInt(Buttons(loop1).Text) > max Then max = CInt(Buttons(loop1).Text)
                If CInt(Buttons(loop1).Text) < min Then min = CInt(Buttons(loop1).Text)
            Next
            If loadedpage = True Then CheckColours()
            Buttons(Module1.keysitey * 18 + Module1.keysitex).Focus()
        End If
    End Sub
    ''' <summary>
    ''' Opens the 3D view once as a child of this form's MDI parent, or brings the open one forward;
    ''' closed3dfuel1 clears the flag when it closes.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If showingfuel13d = False Then
            fuel13dform = New Fuel13d
            fuel13dform.MdiParent = Me.MdiParent
            fuel13dform.Show()
            showingfuel13d = True
        Else
            fuel13dform.BringToFront()
        End If
        Buttons(Module1.keysitey * 18 + Module1.keysitex).Focus()
    End Sub
    Private Sub closed3dfuel1() Handles fuel13dform.closedform
        showingfuel13d = False
    End Sub
    ''' <summary>
    ''' Keys pressed in the 3D window go through catchkeys as if pressed here, so editing and moving
    ''' the key work from either window.
    ''' </summary>
    Private Sub kp3dfuel1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fuel13dform.keypressed
        catchkeys(sender, e)
    End Sub
    ''' <summary>
    ''' Turning the power trail off returns every cell to pale green, clearing the trail and any
    ''' yellow selection; the key cell turns blue again on the next moveblob tick.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then powerenable = True Else powerenable = False
        If powerenable = False Then
            For loop1 = 0 To 251
                Buttons(loop1).BackColor = Color.FromArgb(152, 251, 152)
                Buttons(loop1).ForeColor = Color.Black
            Next loop1
        End If
        entered = True
    End Sub
#End Region
End Class
