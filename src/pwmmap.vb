''' <summary>
''' Shows PWM duty percentages as a grid of 14 rows by 18 columns of editable cells, copied from the
''' shared page4 table, which holds twice the percent, and written back to it, with rpm and load
''' axis labels worked out from page5. A background thread has moveblob run on the window thread
''' about every 35 ms; it draws a crosshair at the live rpm and load position, darkens visited cells
''' in power mode and can move the cursor cell. Keyboard edits go through catchkeys: Enter checks
''' and writes every cell, PageUp and PageDown step the cursor cell through a sender thread that
''' runs one at a time, and the arrows move the cursor. A mouse drag paints a yellow rectangle and
''' opens an adjust form whose set, add or subtract requests apply to the yellow cells. Cell colour
''' carries state (tan plain, blue cursor, yellow selection, dark tan power trail), and many methods
''' test for yellow so that a selection is not painted over.
''' </summary>
Public Class pwmmap
    ''' <summary>
    ''' Cells are indexed row * 18 + column, with row 0 at the bottom; pwmmap_Load fills indices 0
    ''' to 251, the range every loop here walks.
    ''' </summary>
    Private Buttons(252) As sites
    ''' <summary>
    ''' Display timer thread running tracer; it is a background thread, so it does not keep the
    ''' process alive.
    ''' </summary>
    Private t As Threading.Thread
    ''' <summary>
    ''' Sender thread, started for a keyboard step only when the writtencheck gate is open.
    ''' </summary>
    Private gui As Threading.Thread
    Private traceenable As Boolean = False
    Private powerenable As Boolean = False
    Private loadedpage As Boolean = False
    ''' <summary>
    ''' Gate for gosend: True means no send is running, so the next page step starts a thread; it is
    ''' set False before the thread starts and reopened only by gosend.
    ''' </summary>
    Private writtencheck As Boolean = True
    ''' <summary>
    ''' Set by a page step taken while a send is running, so that gosend makes one more pass with
    ''' the newer values.
    ''' </summary>
    Private resend As Boolean = False
    ''' <summary>
    ''' Cursor cell from the previous display tick; moveblob repaints it and compares it with the
    ''' current cursor to decide whether focus should move.
    ''' </summary>
    Private prevkeysitex, prevkeysitey As Integer
    ''' <summary>
    ''' Asks the next moveblob tick to focus and select the cursor cell; it is cleared once that
    ''' happens.
    ''' </summary>
    Private entered As Boolean = False
    ''' <summary>
    ''' Row limits for the Down and Up arrow keys.
    ''' </summary>
    Private minloadsite As Integer = 0
    Private maxloadsite As Integer = 13
    ''' <summary>
    ''' Lowest and highest whole-number duty; they start inverted so that the first cell compared
    ''' replaces them.
    ''' </summary>
    Private min As Integer = 255
    Private max As Integer = 0
    ''' <summary>
    ''' Flags cells edited from the keyboard by Enter or by the page keys.
    ''' </summary>
    Private changedsite(252) As Boolean
    Private showingpwmmap3d As Boolean = False
    Private WithEvents pwmmap3dform As pwmmap3d
    ''' <summary>
    ''' dragging is True from mouse down until a drag ends; dragged records that the pointer crossed
    ''' into another cell, which turns the release into opening the adjust form and blocks X_Click
    ''' until that form closes.
    ''' </summary>
    Private dragging As Boolean = False
    Private dragged As Boolean = False
    ''' <summary>
    ''' dragsite is the cell under the pointer during a drag; startdragsite is the cell that was
    ''' pressed.
    ''' </summary>
    Private dragsite As Integer
    Private startdragsite As Integer
    ''' <summary>
    ''' Pixel offsets of the cell under the pointer from the pressed cell, 42 per column and 22 per
    ''' row (cell size plus a 2 pixel gap); mouse coordinates stay relative to the pressed cell, so
    ''' moveover compares them with these offsets to find boundary crossings.
    ''' </summary>
    Private rowctr As Integer = 0
    Private colctr As Integer = 0
    Private WithEvents mapadjustform As mapadjustpwm
    Private showingmapadjustform As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Black marker panels 0 to 7 form a crosshair inside the live cell: 0, 2, 7 and 5 are
    ''' horizontal ticks at the worked-out load height, and 1, 3, 6 and 4 are vertical ticks at the
    ''' worked-out rpm position.
    ''' </summary>
    Private lines(8) As System.Windows.Forms.Panel

    Private Sub pwmmap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim x As Integer
        ' adjust of -40 moves every cell down 40 pixels, so the top of row 0 is at 342 and the top
        ' of row 13 is at 56.
        Dim adjust As Integer = -40
        For x = 0 To 251
            changedsite(x) = False
            Buttons(x) = New sites
            Dim column As Integer = x Mod 18
            ' Subtracting 0.49 before CInt turns its rounding into floor division: x = 35 gives
            ' 1.454, row 1, and x = 36 gives 1.51, row 2.
            Dim row As Integer = CInt(x / 18 - 0.49)
            Buttons(x).Width = 40
            Buttons(x).Height = 20
            Buttons(x).Top = 302 - row * 22 - adjust
            Buttons(x).Left = 84 + column * 42
            Buttons(x).Tag = x
            Buttons(x).Text = "0"
            Buttons(x).MaxLength = 3
            Buttons(x).TextAlign = HorizontalAlignment.Center
            Buttons(x).TabIndex = x + 3
            ' The four handlers are shared by every cell; each one finds its cell by comparing the
            ' sender with the array.
            AddHandler Buttons(x).Click, AddressOf Me.X_Click
            AddHandler Buttons(x).MouseDown, AddressOf Me.pressdown
            AddHandler Buttons(x).MouseMove, AddressOf Me.moveover
            AddHandler Buttons(x).MouseUp, AddressOf Me.pressup
            Buttons(x).BorderStyle = BorderStyle.FixedSingle
        Next x
        GroupBox1.Controls.AddRange(Buttons)
        For x = 0 To 251
            Buttons(x).BringToFront()
        Next x
        ' These starting positions fit row 0, column 0; moveblob moves every line on each tick.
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
        ' The lines are brought forward after the cells, so they sit on top of them.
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
        ' Axis labels come first, then the cells from page4, then min and max taken from the cell
        ' text.
        copyaxissitesin()
        copydatain()
        For x = 0 To 251
            ' CInt rounds the one-decimal text to even, so 50.5 counts as 50 and 51.5 as 52.
            If CInt(Buttons(x).Text) > max Then
                max = CInt(Buttons(x).Text)
            End If
            If CInt(Buttons(x).Text) < min Then
                min = CInt(Buttons(x).Text)
            End If
        Next x
        ' A colouring failure must not stop the form from loading.
        Try
            CheckColours()
        Catch
        End Try
        ' The display timer starts only after the cells exist, because moveblob indexes them.
        t = New Threading.Thread(AddressOf tracer)
        t.IsBackground = True
        t.Start()
        loadedpage = True

    End Sub

    ''' <summary>
    ''' Closes whichever child windows are open, then raises ClosedForm for the owner.
    ''' </summary>
    Public Sub closecode()
        If showingpwmmap3d = True Then
            pwmmap3dform.Close()
            showingpwmmap3d = False
        End If
        If showingmapadjustform = True Then
            mapadjustform.Close()
            showingmapadjustform = False
        End If
        RaiseEvent ClosedForm()
    End Sub

    ''' <summary>
    ''' Mouse down starts a possible drag; the pressed cell turns yellow even if the press ends as a
    ''' plain click.
    ''' </summary>
    Public Sub pressdown(ByVal Sender As Object, ByVal E As MouseEventArgs)
        Dim x As Integer
        For x = 0 To 251
            If Sender Is Buttons(x) Then
                dragsite = x
                startdragsite = x
                Buttons(x).BackColor = Color.Yellow
                Buttons(x).ForeColor = Color.Black
                Exit For
            End If
        Next x
        dragging = True
    End Sub


    ''' <summary>
    ''' Grows or shrinks the yellow rectangle, whose corners are startdragsite and dragsite, by one
    ''' column and/or one row per call as the pointer crosses a cell boundary.
    ''' </summary>
    Public Sub moveover(ByVal sender As Object, ByVal e As MouseEventArgs)
        If dragging = True Then
            Dim x, xpos As Integer
            Dim ypos As Integer
            xpos = e.X
            ypos = e.Y
            ' The right boundary is the cell width, 40, plus the offset built up so far; column 17
            ' cannot go further right.
            If xpos > 40 + rowctr And dragsite Mod 18 < 17 Then 'move right
                ' The two loops paint the new column from the current row back to the start row:
                ' the first runs when the current row is at or above the start and steps down by
                ' 18, the second when it is at or below and steps up; a For whose end is below 0
                ' runs no times, and on the same row each loop paints just one cell.
                For x = 0 To CInt(dragsite / 18 - 0.49) - CInt(startdragsite / 18 - 0.49)
                    Buttons(dragsite + 1 - 18 * x).BackColor = Color.Yellow
                Next
                For x = 0 To CInt(startdragsite / 18 - 0.49) - CInt(dragsite / 18 - 0.49)
                    Buttons(dragsite + 1 + 18 * x).BackColor = Color.Yellow
                Next
                Buttons(dragsite + 1).BackColor = Color.Yellow
                dragged = True
                dragsite = dragsite + 1
                rowctr = rowctr + 42
                ' If the column is still at or left of the start column after the step, the
                ' rectangle is shrinking, so the column just left is repainted plain across the
                ' same rows. Example: start in column 5, the pointer comes back from 3 to 4, and
                ' column 3 goes plain.
                If dragsite Mod 18 <= startdragsite Mod 18 Then
                    For x = 0 To CInt(dragsite / 18 - 0.49) - CInt(startdragsite / 18 - 0.49)
                        Buttons(dragsite - 1 - 18 * x).BackColor = Color.FromArgb(240, 215, 150)
                    Next
                    For x = 0 To CInt(startdragsite / 18 - 0.49) - CInt(dragsite / 18 - 0.49)
                        Buttons(dragsite - 1 + 18 * x).BackColor = Color.FromArgb(240, 215, 150)
                    Next
                End If
            ElseIf xpos < -9 + rowctr And dragsite Mod 18 > 0 Then 'move left
                For x = 0 To CInt(dragsite / 18 - 0.49) - CInt(startdragsite / 18 - 0.49)
                    Buttons(dragsite - 1 - 18 * x).BackColor = Color.Yellow
                Next
                For x = 0 To CInt(startdragsite / 18 - 0.49) - CInt(dragsite / 18 - 0.49)
                    Buttons(dragsite - 1 + 18 * x).BackColor = Color.Yellow
                Next
                Buttons(dragsite - 1).BackColor = Color.Yellow
                dragged = True
                dragsite = dragsite - 1
                rowctr = rowctr - 42
                If dragsite Mod 18 >= startdragsite Mod 18 Then
                    For x = 0 To CInt(dragsite / 18 - 0.49) - CInt(startdragsite / 18 - 0.49)
                        Buttons(dragsite + 1 - 18 * x).BackColor = Color.FromArgb(240, 215, 150)
                    Next
                    For x = 0 To CInt(startdragsite / 18 - 0.49) - CInt(dragsite / 18 - 0.49)
                        Buttons(dragsite + 1 + 18 * x).BackColor = Color.FromArgb(240, 215, 150)
                    Next
                End If
            End If
            ' Up on screen means a higher row index, so y falls and colctr drops by 22 per row;
            ' row 13 is the top.
            If ypos < -5 + colctr And CInt(dragsite / 18 - 0.49) < 13 Then 'move up
                ' Paints the new row from the current column back to the start column, the same
                ' way as for columns.
                For x = 0 To dragsite Mod 18 - startdragsite Mod 18
                    Buttons(dragsite + 18 - x).BackColor = Color.Yellow
                Next
                For x = 0 To startdragsite Mod 18 - dragsite Mod 18
                    Buttons(dragsite + 18 + x).BackColor = Color.Yellow
                Next
                dragged = True
                dragsite = dragsite + 18
                colctr = colctr - 22
                If CInt(dragsite / 18 - 0.49) <= CInt(startdragsite / 18 - 0.49) Then
                    For x = 0 To dragsite Mod 18 - startdragsite Mod 18
                        Buttons(dragsite - 18 - x).BackColor = Color.FromArgb(240, 215, 150)
                    Next
                    For x = 0 To startdragsite Mod 18 - dragsite Mod 18
                        Buttons(dragsite - 18 + x).BackColor = Color.FromArgb(240, 215, 150)
                    Next
                End If
            ElseIf ypos > 19 + colctr And CInt(dragsite / 18 - 0.49) > 0 Then 'move down
                For x = 0 To dragsite Mod 18 - startdragsite Mod 18
                    Buttons(dragsite - 18 - x).BackColor = Color.Yellow
                Next
                For x = 0 To startdragsite Mod 18 - dragsite Mod 18
                    Buttons(dragsite - 18 + x).BackColor = Color.Yellow
                Next
                dragged = True
                dragsite = dragsite - 18
                colctr = colctr + 22
                If CInt(dragsite / 18 - 0.49) >= CInt(startdragsite / 18 - 0.49) Then
                    For x = 0 To dragsite Mod 18 - startdragsite Mod 18
                        Buttons(dragsite + 18 - x).BackColor = Color.FromArgb(240, 215, 150)
                    Next
                    For x = 0 To startdragsite Mod 18 - dragsite Mod 18
                        Buttons(dragsite + 18 + x).BackColor = Color.FromArgb(240, 215, 150)
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only a real drag opens the adjust form, or brings it forward; either way focus goes back to
    ''' the keyboard cursor cell, which a drag does not move.
    ''' </summary>
    Public Sub pressup(ByVal sender As Object, ByVal e As MouseEventArgs)
        If dragged Then
            rowctr = 0
            colctr = 0
            dragging = False
            If showingmapadjustform = False Then
                mapadjustform = New mapadjustpwm
                mapadjustform.MdiParent = Me.MdiParent
                mapadjustform.Show()
                showingmapadjustform = True
            Else
                mapadjustform.BringToFront()
            End If
        End If
        Buttons((keysitey * 18) + keysitex).Focus()
        Buttons((keysitey * 18) + keysitex).SelectAll()
    End Sub

    ''' <summary>
    ''' Clearing every cell ends the selection, and dragged = False lets clicks pick cells again.
    ''' </summary>
    Private Sub closedmapadjust() Handles mapadjustform.closedform
        showingmapadjustform = False
        For x = 0 To 251
            Buttons(x).BackColor = Color.FromArgb(240, 215, 150)
        Next
        dragged = False
    End Sub

    ''' <summary>
    ''' func 0 sets each yellow cell to val, 1 adds val and 2 subtracts it. An addition reaching
    ''' 100.5 gives 100, so 99.5 plus 1 gives 100; a subtraction below 0 gives 0.
    ''' </summary>
    Private Sub changevalmapadjust(ByVal func As Integer, ByVal val As Decimal) Handles mapadjustform.changeval
        Try
        For x = 0 To 251
            ' Only the yellow selection changes; cells before a non-numeric one keep their new
            ' text, but nothing is sent.
            If Buttons(x).BackColor.Equals(Color.Yellow) Then
                If func = 0 Then
                    Buttons(x).Text = FormatNumber(val, 1)
                ElseIf func = 1 Then
                    If CDbl(Buttons(x).Text) + val < 100.5 Then
                        Buttons(x).Text = FormatNumber(CDbl(Buttons(x).Text) + val, 1)
                    Else
                        Buttons(x).Text = 100
                    End If
                ElseIf func = 2 Then
                    If CDbl(Buttons(x).Text) - val >= 0 Then
                        Buttons(x).Text = FormatNumber(CDbl(Buttons(x).Text) - val, 1)
                    Else
                        Buttons(x).Text = 0
                    End If
                End If
            End If
        Next
        ' All cells then go to page4, Write is raised and the 3D view is redrawn.
        senddataout()
        RaiseEvent Write()
        If showingpwmmap3d = True Then pwmmap3dform.update3d()
        Catch ex As Exception
            ' A cell that is not a number, a blank one included, stops the adjustment.
            MessageBox.Show("PWM duty must be 0 - 100%", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Asks the window thread to run moveblob about every 35 ms; any exception, such as Invoke
    ''' failing once the window is gone, ends the loop silently.
    ''' </summary>
    Public Sub tracer()
        Try
            Dim moveinvoker As New MethodInvoker(AddressOf Me.moveblob)
            Do While True
                Threading.Thread.Sleep(35)
                Me.Invoke(moveinvoker)
            Loop
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' rpmbin and loadbin pick the live cell, and rpm and tps or map place the crosshair inside it.
    ''' </summary>
    Private Sub moveblob()
        Dim linex, liney As Integer
        ' Panel3 sits 2 pixels left of and above the live cell; Panel4 follows its column along
        ' the top and Panel5 follows its row along the left edge.
        linex = 82 + rpmbin * (42)
        liney = 340 - loadbin * (22)
        Panel3.SetBounds(linex, liney, Panel3.Width, Panel3.Height)
        Panel4.SetBounds(linex - 80, 2, 44, 24)
        Panel5.SetBounds(2, liney - 52, 32, 24)
        ' linex is 817 in the last column and the column 0 position below the first rpm bin;
        ' otherwise it is found between bin page5(141 + rpmbin) and the next, which hold rpm
        ' divided by 50. Example: bins 20 and 30, rpm 1250, rpmbin 0 gives (25 - 20) / 10 = 0.5,
        ' so linex = 103 + 21 = 124.
        If rpmbin = 17 Then
            linex = 817
        Else
            If (rpm / 50) < page5(141) Then
                linex = 103
            Else
                linex = CInt(103 + 42 * rpmbin + 42 * ((rpm / 50 - page5(141 + rpmbin)) / (page5(142 + rpmbin) - page5(141 + rpmbin))))
            End If
        End If
        lines(1).SetBounds(linex, 337 - loadbin * (22), 3, 5)
        lines(3).SetBounds(linex, 362 - loadbin * (22), 3, 5)
        lines(6).SetBounds(linex + 1, 335 - loadbin * (22), 1, 7)
        lines(4).SetBounds(linex + 1, 362 - loadbin * (22), 1, 7)
        ' A nonzero page5(71) makes tps the load axis, compared directly with bins page5(2) to
        ' page5(15); otherwise map is compared with each bin turned into kPa by the scaling that
        ' page5(29) picks. Below the first bin the height is 350, above the last bin or in row 13
        ' it is 64, and in between it moves 22 pixels per row.
        If page5(71) <> 0 Then
            If tps < (page5(2)) Then
                liney = 350
            ElseIf tps > (page5(15)) Or loadbin = 13 Then
                liney = 64
            Else
                liney = CInt(350 - (22 * loadbin) - (22) * ((tps - page5(2 + loadbin)) / (page5(3 + loadbin) - page5(2 + loadbin))))
            End If
        ElseIf page5(29) = 0 Then
            ' Example with 1 bar scaling: bins 100 and 120 become 39.98 and 48.18 kPa, so a map of
            ' 44.08 is half way and liney is 350 - 22 * loadbin - 11.
            If map < ((0.41 * page5(2)) - 1.0165) Then
                liney = 350
            ElseIf map > ((0.41 * page5(15)) - 1.0165) Or loadbin = 13 Then
                liney = 64
            Else
                liney = CInt(350 - (22 * loadbin) - (22) * ((map - ((0.41 * page5(2 + loadbin)) - 1.0165)) / ((0.41 * page5(3 + loadbin)) - 1.0165 - ((0.41 * page5(2 + loadbin)) - 1.0165))))
            End If
        ElseIf page5(29) = 1 Then
            If map < ((0.8201 * page5(2)) - 2.033) Then
                liney = 350
            ElseIf map > ((0.8201 * page5(15)) - 2.033) Or loadbin = 13 Then
                liney = 64
            Else
                liney = CInt(350 - (22 * loadbin) - (22) * ((map - ((0.8201 * page5(2 + loadbin)) - 2.033)) / ((0.8201 * page5(3 + loadbin)) - 2.033 - ((0.8201 * page5(2 + loadbin)) - 2.033))))
            End If
        Else
            If map < ((1.2301 * page5(2)) - 3.0495) Then
                liney = 350
            ElseIf map > ((1.2301 * page5(15)) - 3.0495) Or loadbin = 13 Then
                liney = 64
            Else
                liney = CInt(350 - (22 * loadbin) - (22) * ((map - ((1.2301 * page5(2 + loadbin)) - 3.0495)) / ((1.2301 * page5(3 + loadbin)) - 3.0495 - ((1.2301 * page5(2 + loadbin)) - 3.0495))))
            End If
        End If
        lines(0).SetBounds(79 + rpmbin * (42), liney, 5, 3)
        lines(2).SetBounds(124 + rpmbin * (42), liney, 5, 3)
        lines(7).SetBounds(77 + rpmbin * (42), liney + 1, 7, 1)
        lines(5).SetBounds(124 + rpmbin * (42), liney + 1, 7, 1)
        ' Outside power mode the previous cursor is repainted plain. In power mode it and the live
        ' cell are darkened, so cells the engine visits stay marked until power mode is turned
        ' off. Yellow cells are never repainted here.
        If powerenable = False Then 'if not in power run
            If Buttons(prevkeysitey * 18 + prevkeysitex).BackColor.Equals(Color.Yellow) = False Then  'if prev not actually what user changed
                Buttons(prevkeysitey * 18 + prevkeysitex).BackColor = Color.FromArgb(240, 215, 150)
                Buttons(prevkeysitey * 18 + prevkeysitex).ForeColor = Color.Black
            End If
        Else
            If Buttons(prevkeysitey * 18 + prevkeysitex).BackColor.Equals(Color.Yellow) = False Then    'if prev not actually what user changed
                Buttons(prevkeysitey * 18 + prevkeysitex).BackColor = Color.FromArgb(140, 115, 50)
                Buttons(prevkeysitey * 18 + prevkeysitex).ForeColor = Color.Black
            End If
            If Buttons(loadbin * 18 + rpmbin).BackColor.Equals(Color.Yellow) = False Then
                Buttons(loadbin * 18 + rpmbin).BackColor = Color.FromArgb(140, 115, 50)
            End If
        End If
        ' With tracing on, the cursor follows the live cell.
        If traceenable = True Then 'follow traced values
            keysitey = loadbin
            keysitex = rpmbin
        End If

        ' A changed cursor asks for focus; the cursor is then painted blue unless it lies in the
        ' selection.
        If prevkeysitey <> keysitey Or prevkeysitex <> keysitex Then
            entered = True
        End If
        prevkeysitey = keysitey
        prevkeysitex = keysitex
        If Buttons(keysitey * 18 + keysitex).BackColor.Equals(Color.Yellow) = False Then
            Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue
            Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
        End If
        ' Focus moves only while this window already holds it, so a tick does not pull focus from
        ' another window.
        If entered = True And Me.ContainsFocus Then
            Buttons(keysitey * 18 + keysitex).Focus()
            Buttons(keysitey * 18 + keysitex).SelectAll()
            entered = False
        End If
    End Sub

    ''' <summary>
    ''' Makes the next tick focus the cursor cell.
    ''' </summary>
    Private Sub pwmmap_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        entered = True
    End Sub

    ''' <summary>
    ''' Moves the cursor to the clicked cell unless a drag has happened since the adjust form last
    ''' closed. prevkeysite is set as well, so moveblob sees no move, but entered still asks for
    ''' focus.
    ''' </summary>
    Sub X_Click(ByVal Sender As Object, ByVal E As EventArgs)
        If dragged = False Then
            Dim x As Integer
            For x = 0 To 251
                If Sender Is Buttons(x) Then
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(240, 215, 150)
                    Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                    keysitex = x Mod 18
                    keysitey = CInt(x / 18 - 0.49)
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
    ''' S or s saves the same way as the save button; of the other keys reaching this handler, only
    ''' digits and backspace pass, so a decimal point cannot be typed.
    ''' </summary>
    Private Sub catchkeys2(ByVal sender As System.Object, ByVal e As KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = "s" Or e.KeyChar = "S" Then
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
                ' Raised on this thread, so its handlers run here rather than on the window
                ' thread.
                RaiseEvent writepwmbyte()
                Me.Invoke(New MethodInvoker(Sub()
                                                If showingpwmmap3d = True Then pwmmap3dform.update3d()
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
    ''' Enter checks and writes every cell; PageUp and PageDown step the cursor cell by 0.5 percent
    ''' and send the cells in the background; the arrow keys move the cursor within the grid.
    ''' </summary>
    Public Sub catchkeys(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            Try
                ' min and max are built again from scratch; a blank cell takes back its stored
                ' value, page4 halved.
                max = 0
                min = 255
                changedsite(keysitey * 18 + keysitex) = True
                For x = 0 To 251
                    If Buttons(x).Text = "" Then
                        Buttons(x).Text = FormatNumber(page4(x) / 2, 1)
                    End If
                    ' The text is compared as a number, and only cells not above max are checked
                    ' against min.
                    If Buttons(x).Text > max Then
                        max = CInt(Buttons(x).Text)
                    ElseIf Buttons(x).Text < min Then
                        min = CInt(Buttons(x).Text)
                    End If
                    ' The first cell outside 0 to 100 is restored from page4 and stops the loop,
                    ' so nothing is written.
                    If CDbl(Buttons(x).Text) > 100 Or CDbl(Buttons(x).Text) < 0 Then
                        Buttons(x).Text = FormatNumber(page4(x) / 2, 1)
                        Throw New ArgumentException("Exception")
                    End If
                Next
                senddataout()
                RaiseEvent Write()
                CheckColours()
                If showingpwmmap3d = True Then pwmmap3dform.update3d()
            Catch ex As Exception
                MessageBox.Show("PWM duty must be 0 - 100%", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        ElseIf e.KeyCode = Keys.PageUp Then
            Try
                ' Example: 40.0 becomes 40.5. Steps apply only below 100; a non-numeric cell
                ' throws and the step is dropped without a message.
                If CDbl(Buttons(keysitey * 18 + keysitex).Text) < 100 Then
                    Buttons(keysitey * 18 + keysitex).Text = FormatNumber(CDbl(Buttons(keysitey * 18 + keysitex).Text) + 0.5, 1)
                    changedsite(keysitey * 18 + keysitex) = True
                    If CDbl(Buttons(keysitey * 18 + keysitex).Text) > max Then max = CInt(Buttons(keysitey * 18 + keysitex).Text)
                    ' Starts one sender thread if none is running; otherwise it sets resend, so
                    ' the running thread loops again and sends the newest values.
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
        ElseIf e.KeyCode = Keys.PageDown Then
            Try
                ' Steps down apply only above 0.
                If CDbl(Buttons(keysitey * 18 + keysitex).Text) > 0 Then
                    Buttons(keysitey * 18 + keysitex).Text = FormatNumber(CDbl(Buttons(keysitey * 18 + keysitex).Text) - 0.5, 1)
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
        ElseIf e.KeyCode = Keys.Right Then
            Try
                ' Before the cursor leaves a cell, a value outside 0 to 100 is replaced by the
                ' stored one; non-numeric text throws and the catch does the same. A typed value
                ' goes to page4 only at the next Enter, page step, save or adjustment, because
                ' each of those copies every cell.
                If keysitex < 17 Then
                    If CDbl(Buttons(keysitey * 18 + keysitex).Text) > 100 Or CDbl(Buttons(keysitey * 18 + keysitex).Text) < 0 Then
                        Buttons(keysitey * 18 + keysitex).Text = FormatNumber(page4(keysitey * 18 + keysitex) / 2, 1)
                    End If
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(240, 215, 150)
                    Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                    keysitex = keysitex + 1
                    ' prevkeysitex follows the cursor, so moveblob does not repaint the old cell,
                    ' and entered asks it to refocus.
                    prevkeysitex = keysitex
                    entered = True
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue
                    Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
                End If
                Buttons(keysitey * 18 + keysitex).Focus()
                Buttons(keysitey * 18 + keysitex).SelectAll()
            Catch
                Buttons(keysitey * 18 + keysitex).Text = FormatNumber(page4(keysitey * 18 + keysitex) / 2, 1)
            End Try
        ElseIf e.KeyCode = Keys.Left Then
            Try
                If keysitex > 0 Then
                    If CDbl(Buttons(keysitey * 18 + keysitex).Text) > 100 Or CDbl(Buttons(keysitey * 18 + keysitex).Text) < 0 Then
                        Buttons(keysitey * 18 + keysitex).Text = FormatNumber(page4(keysitey * 18 + keysitex) / 2, 1)
                    End If
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(240, 215, 150)
                    Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                    keysitex = keysitex - 1
                    prevkeysitex = keysitex
                    entered = True
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue
                    Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
                    Buttons(keysitey * 18 + keysitex).Focus()
                End If
                Buttons(keysitey * 18 + keysitex).SelectAll()
            Catch
                Buttons(keysitey * 18 + keysitex).Text = FormatNumber(page4(keysitey * 18 + keysitex) / 2, 1)
            End Try
        ElseIf e.KeyCode = Keys.Up Then
            Try
                ' Up is limited by maxloadsite, row 13, and Down by minloadsite, row 0.
                If keysitey < maxloadsite Then
                    If CDbl(Buttons(keysitey * 18 + keysitex).Text) > 100 Or CDbl(Buttons(keysitey * 18 + keysitex).Text) < 0 Then
                        Buttons(keysitey * 18 + keysitex).Text = FormatNumber(page4(keysitey * 18 + keysitex) / 2, 1)
                    End If
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(240, 215, 150)
                    Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                    keysitey = keysitey + 1
                    prevkeysitey = keysitey
                    entered = True
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue
                    Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
                    Buttons(keysitey * 18 + keysitex).Focus()
                End If
                Buttons(keysitey * 18 + keysitex).SelectAll()
            Catch ex As Exception
                Buttons(keysitey * 18 + keysitex).Text = FormatNumber(page4(keysitey * 18 + keysitex) / 2, 1)
            End Try
        ElseIf e.KeyCode = Keys.Down Then
            Try
                If keysitey > minloadsite Then
                    If CDbl(Buttons(keysitey * 18 + keysitex).Text) > 100 Or CDbl(Buttons(keysitey * 18 + keysitex).Text) < 0 Then
                        Buttons(keysitey * 18 + keysitex).Text = FormatNumber(page4(keysitey * 18 + keysitex) / 2, 1)
                    End If
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(240, 215, 150)
                    Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black
                    keysitey = keysitey - 1
                    prevkeysitey = keysitey
                    entered = True
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue
                    Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
                    Buttons(keysitey * 18 + keysitex).Focus()
                    Buttons(keysitey * 18 + keysitex).SelectionStart = 1
                End If
                Buttons(keysitey * 18 + keysitex).SelectAll()
            Catch
                Buttons(keysitey * 18 + keysitex).Text = FormatNumber(page4(keysitey * 18 + keysitex) / 2, 1)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Save checks that every cell lies within 0 to 100, copies the cells to page4 and checks that
    ''' page4 holds 0 to 200 before raising Burn. A failing cell is restored from page4 and the
    ''' message is shown instead of raising Burn.
    ''' </summary>
    Private Sub Button1456_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1456.Click
        Try
            For x = 0 To 251
                If CDbl(Buttons(x).Text) > 100 Or CDbl(Buttons(x).Text) < 0 Then
                    Buttons(x).Text = FormatNumber(page4(x) / 2, 1)
                    Throw New ArgumentException("Exception")
                End If
            Next
            senddataout()
            For x = 0 To 251
                If page4(x) > 200 Or page4(x) < 0 Then
                    Buttons(x).Text = FormatNumber(page4(x) / 2, 1)
                    Throw New ArgumentException("Exception")
                End If
            Next
            RaiseEvent Burn()
            If showingpwmmap3d = True Then pwmmap3dform.update3d()
            CheckColours()
        Catch ex As Exception
            MessageBox.Show("PWM duty must be 0 - 100%", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        Buttons(keysitey * 18 + keysitex).Focus()
    End Sub

    ''' <summary>
    ''' page4 holds the duty doubled, so raw 101 shows as 50.5.
    ''' </summary>
    Private Sub copydatain()
        For x = 0 To 251
            Buttons(x).Text = FormatNumber((page4(x) / 2), 1)
        Next
    End Sub

    ''' <summary>
    ''' The reverse of copydatain, so 50.5 becomes 101. Non-numeric text throws partway through, and
    ''' the earlier entries stay written.
    ''' </summary>
    Private Sub senddataout()
        For x = 0 To 251
            page4(x) = CDbl(Buttons(x).Text) * 2
        Next
    End Sub

    Public Sub copyaxissitesin()
        ' RPM labels show page5(141) to page5(158) times 50, so raw 60 shows as 3000.
        TextBox15.Text = page5(141) * 50 'RPM site 0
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
        'def labels...
        Dim ctrl As Windows.Forms.Control
        Dim ctr, kpa As Integer
        ' Load labels TextBox1 to TextBox14 in Panel2 are filled top down: TextBox ctr gets
        ' page5(16 - ctr), so TextBox1 shows the top bin, page5(15), and TextBox14 the bottom bin,
        ' page5(2).
        If page5(71) = 0 Then 'type is kpa
            If page5(29) = 0 Then 'if fixed 1bar map sensor
                'load site 0
                For Each ctrl In Panel2.Controls
                    For ctr = 1 To 14
                        If TypeOf ctrl Is TextBox And ctrl.Name = "TextBox" & CStr(ctr) Then
                            ' kpa is an Integer, so the kPa label is rounded to a whole number,
                            ' and anything below 0 shows 0. Example: raw 200 with 1 bar scaling is
                            ' 80.98, shown as 81.
                            kpa = (0.41 * page5(16 - ctr)) - 1.0165
                            If kpa >= 0 Then ctrl.Text = kpa Else ctrl.Text = 0
                        End If
                    Next
                Next
                Label4.Text = "(kPa)"
            ElseIf page5(29) = 1 Then 'if fixed 2bar map sensor
                For Each ctrl In Panel2.Controls
                    For ctr = 1 To 14
                        If TypeOf ctrl Is TextBox And ctrl.Name = "TextBox" & CStr(ctr) Then
                            kpa = (0.8201 * page5(16 - ctr)) - 2.033
                            If kpa >= 0 Then ctrl.Text = kpa Else ctrl.Text = 0
                        End If
                    Next
                Next
                Label4.Text = "(kPa)"
            ElseIf page5(29) = 2 Then 'if fixed 3bar map sensor
                For Each ctrl In Panel2.Controls
                    For ctr = 1 To 14
                        If TypeOf ctrl Is TextBox And ctrl.Name = "TextBox" & CStr(ctr) Then
                            kpa = (1.2301 * page5(16 - ctr)) - 3.0495
                            If kpa >= 0 Then ctrl.Text = kpa Else ctrl.Text = 0
                        End If
                    Next
                Next
                Label4.Text = "(kPa)"
            End If
        Else
            ' For a TPS load axis the raw bin values are shown directly as percent.
            For Each ctrl In Panel2.Controls
                For ctr = 1 To 14
                    If TypeOf ctrl Is TextBox And ctrl.Name = "TextBox" & CStr(ctr) Then ctrl.Text = page5(16 - ctr)
                Next
            Next
            Label4.Text = "(%)"
        End If
        ' The 3D view is redrawn so that its axes follow the new labels.
        If showingpwmmap3d = True Then pwmmap3dform.drawgraph()
    End Sub

    ''' <summary>
    ''' Repaints every cell plain, but for the yellow selection while the adjust form is open, then
    ''' marks the cursor cell blue.
    ''' </summary>
    Public Sub CheckColours()
        Try
            Dim x As Integer
            For x = 0 To 251
                If showingmapadjustform And Buttons(x).BackColor.Equals(Color.Yellow) Then Continue For
                Buttons(x).BackColor = Color.FromArgb(240, 215, 150)
                Buttons(x).ForeColor = Color.Black
            Next
            ' A cursor inside the open selection stays yellow.
            If showingmapadjustform And Buttons(keysitey * 18 + keysitex).BackColor.Equals(Color.Yellow) Then Exit Try
            Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue
            Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Tracing moves the cursor with the live cell, and entered asks for focus on the next tick.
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
    ''' Only one 3D window exists at a time; closed3dpwm clears the flag so the next click makes a
    ''' new one.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If showingpwmmap3d = False Then
            pwmmap3dform = New pwmmap3d
            pwmmap3dform.MdiParent = Me.MdiParent
            pwmmap3dform.Show()
            showingpwmmap3d = True
        Else
            pwmmap3dform.BringToFront()
        End If

        Buttons(keysitey * 18 + keysitex).Focus()
    End Sub

    Private Sub closed3dpwm() Handles pwmmap3dform.closedform
        showingpwmmap3d = False
    End Sub

    ''' <summary>
    ''' Keys pressed in the 3D window edit this grid through the same handler.
    ''' </summary>
    Private Sub kp3dpwm(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles pwmmap3dform.keypressed
        catchkeys(sender, e)
    End Sub

    ''' <summary>
    ''' Turning power mode off repaints every cell plain, clearing the trail, any selection and the
    ''' cursor until the next tick paints the cursor blue again.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            powerenable = True
        Else
            powerenable = False
            For x = 0 To 251
                Buttons(x).BackColor = Color.FromArgb(240, 215, 150)
                Buttons(x).ForeColor = Color.Black
            Next
        End If
        entered = True
    End Sub

    ''' <summary>
    ''' Burn follows a checked save, Write follows Enter or an adjustment, writepwmbyte comes from
    ''' the sender thread on each pass, and ClosedForm comes from closecode.
    ''' </summary>
    Public Event Burn()
    Public Event ClosedForm()
    Public Event Write()
    Public Event writepwmbyte()

End Class
