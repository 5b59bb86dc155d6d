''' <summary>
''' Edits a grid of 252 injection-angle cells, 18 columns by 14 rows with row 0 at the bottom; each
''' cell shows twice its entry in page2, and senddataout writes it back halved. Keys move a blue key
''' site and change values: Enter checks and sends every cell, PageUp and PageDown step the key site
''' by 2 and hand the send to a background gosend thread, and s or Button1456 checks, sends and
''' raises Burn. A mouse drag paints a yellow rectangle and opens a mapadjustinjtim form, whose
''' changeval event sets, raises or lowers every yellow cell. A tracer thread runs moveblob on the
''' window thread about every 35 ms; it moves panels and black markers to the live rpmbin and
''' loadbin and to the interpolated rpm and load, and, with tracing on, makes the key site follow
''' them. The rpm axis shows page5(141..158) times 50, and the load axis shows page5(2..15) as kPa
''' or percent depending on page5(71) and page5(29).
''' </summary>
Public Class form6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Raised by closecode after any open child forms have been closed.
    ''' </summary>
    Public Event ClosedForm()
    ''' <summary>
    ''' Raised by gosend on its background thread, not on the window thread, after each pass that
    ''' copies the cells into page2.
    ''' </summary>
    Public Event writeinjtimbyte()
    ''' <summary>
    ''' Raised after every cell has been copied into page2, by the Enter key and by a map
    ''' adjustment.
    ''' </summary>
    Public Event Write()
    ''' <summary>
    ''' Raised by Button1456_Click only after all cells pass the 0 to 358 check and page2 passes the
    ''' 0 to 179 check.
    ''' </summary>
    Public Event Burn()
    ''' <summary>
    ''' Holds a form only while showinginjtiming3d is True; the flag, not this reference, decides
    ''' whether the view is closed or updated.
    ''' </summary>
    Private WithEvents injtiming3dform As injtiming3d

    ''' <summary>
    ''' Opened when a drag ends; its changeval event edits the yellow cells and its closedform event
    ''' clears them.
    ''' </summary>
    Private WithEvents mapadjustform As mapadjustinjtim

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Only elements 0 to 251 are filled: index = row * 18 + column, with column 0 at the left and
    ''' row 0 at the bottom of the grid.
    ''' </summary>
    Dim Buttons(252) As sites
    ''' <summary>
    ''' t runs tracer for the life of the form; gui runs gosend and is replaced by each send started
    ''' from PageUp or PageDown.
    ''' </summary>
    Dim t As System.Threading.Thread
    Dim gui As System.Threading.Thread
    ''' <summary>
    ''' Set by CheckBox1; while it is True, moveblob makes the key site follow loadbin and rpmbin.
    ''' </summary>
    Dim traceenable As Boolean = False
    ''' <summary>
    ''' Set by CheckBox2; while it is True, moveblob darkens each cell the live site and the key
    ''' site pass through, leaving a trail.
    ''' </summary>
    Dim powerenable As Boolean = False
    Dim loadedpage As Boolean = False
    ''' <summary>
    ''' True while no gosend thread is running; gosend's last pass or its Catch sets it back to
    ''' True.
    ''' </summary>
    Dim writtencheck As Boolean = True
    Dim resend As Boolean = False
    ''' <summary>
    ''' The key site as moveblob last saw it; a difference from keysitex or keysitey means the key
    ''' site moved and focus should follow.
    ''' </summary>
    Dim prevkeysitex As Integer
    Dim prevkeysitey As Integer
    ''' <summary>
    ''' Asks moveblob to move focus to the key site cell on its next tick.
    ''' </summary>
    Dim entered As Boolean = False
    ''' <summary>
    ''' Row bounds for the Up and Down keys.
    ''' </summary>
    Dim minloadsite As Integer = 0
    Dim maxloadsite As Integer = 13
    ''' <summary>
    ''' Running extremes of the cell values: form6_Load and Enter rescan them, and PageUp and
    ''' PageDown update them.
    ''' </summary>
    Dim min As Integer = 255
    Dim max As Integer = 0
    Dim changedsite(252) As Boolean
    Dim showinginjtiming3d As Boolean = False
    ''' <summary>
    ''' dragging becomes True on a press on a cell; dragged becomes True once the drag reaches
    ''' another cell, and it tells X_Click and pressup that the click ended a selection.
    ''' </summary>
    Dim dragging As Boolean = False
    Dim dragged As Boolean = False
    ''' <summary>
    ''' dragsite is the cell at the moving corner of the selection; startdragsite is the cell where
    ''' the press began.
    ''' </summary>
    Dim dragsite As Integer
    Dim startdragsite As Integer
    ''' <summary>
    ''' Pixel offset of dragsite from startdragsite: rowctr grows 42 per column to the right and
    ''' colctr drops 22 per row upward, matching the cell pitch set in form6_Load.
    ''' </summary>
    Dim rowctr As Integer = 0
    Dim colctr As Integer = 0
    Dim showingmapadjustform As Boolean = False

    Private Sub form6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim x, y As Integer

        ' With this offset a cell's Top is 342 - row * 22, so row 0 sits lowest and row 13 sits at
        ' 56.
        Dim yoffset As Integer = -40
        For y = 0 To 251
            changedsite(y) = False
            Buttons(y) = New sites
            Dim xpos As Integer = y Mod 18
            ' Integer row of y: y / 18 - 0.49 is rounded on assignment, which gives a floor. For y
            ' = 35, 1.944 - 0.49 = 1.454 gives 1; for y = 36, 1.51 gives 2. The same expression
            ' recurs wherever a row is taken from an index.
            Dim ypos As Integer = (y / 18) - 0.49
            With Buttons(y)
                .Width = 40
                .Height = 20
                .Top = 302 - (ypos * 22) - yoffset
                .Left = 84 + (xpos * 42)
                .Tag = y
                .Text = "0"
                .MaxLength = 3
                .TextAlign = HorizontalAlignment.Center
                .TabIndex = y + 3
            End With
            ' All cells share these handlers, and each handler finds its sender by comparing it
            ' with the elements of Buttons.
            AddHandler Buttons(y).Click, AddressOf Me.X_Click
            AddHandler Buttons(y).MouseDown, AddressOf Me.pressdown
            AddHandler Buttons(y).MouseMove, AddressOf Me.moveover
            AddHandler Buttons(y).MouseUp, AddressOf Me.pressup
            Buttons(y).BorderStyle = BorderStyle.FixedSingle
        Next
        GroupBox1.Controls.AddRange(Buttons)
        For x = 0 To 251
            Buttons(x).BringToFront()
        Next

        lines(0) = New Panel
        lines(0).BackColor = Color.FromArgb(0, 0, 0)
        lines(0).Left = 79
        lines(0).Top = 350
        lines(0).Width = 5
        lines(0).Height = 3

        lines(1) = New Panel
        lines(1).BackColor = Color.FromArgb(0, 0, 0)
        lines(1).Left = 82 + 21
        lines(1).Top = 337
        lines(1).Width = 3
        lines(1).Height = 5

        lines(2) = New Panel
        lines(2).BackColor = Color.FromArgb(0, 0, 0)
        lines(2).Left = 82 + 42
        lines(2).Top = 350
        lines(2).Width = 5
        lines(2).Height = 3

        lines(3) = New Panel
        lines(3).BackColor = Color.FromArgb(0, 0, 0)
        lines(3).Left = 82 + 21
        lines(3).Top = 362
        lines(3).Width = 3
        lines(3).Height = 5

        lines(4) = New Panel
        lines(4).BackColor = Color.FromArgb(0, 0, 0)
        lines(4).Left = 83 + 21
        lines(4).Top = 362
        lines(4).Width = 1
        lines(4).Height = 7

        lines(5) = New Panel
        lines(5).BackColor = Color.FromArgb(0, 0, 0)
        lines(5).Left = 82 + 42
        lines(5).Top = 350 + 1
        lines(5).Width = 7
        lines(5).Height = 1

        lines(6) = New Panel
        lines(6).BackColor = Color.FromArgb(0, 0, 0)
        lines(6).Left = 82 + 21 + 1
        lines(6).Top = 362 - 27
        lines(6).Width = 1
        lines(6).Height = 7

        lines(7) = New Panel
        lines(7).BackColor = Color.FromArgb(0, 0, 0)
        lines(7).Left = 82 - 5
        lines(7).Top = 350 + 1
        lines(7).Width = 7
        lines(7).Height = 1

        ' Added after the cells and brought forward, so the marks draw over the cells.
        GroupBox1.Controls.AddRange(lines)
        lines(0).BringToFront()
        lines(1).BringToFront()
        lines(2).BringToFront()
        lines(3).BringToFront()
        lines(4).BringToFront()
        lines(5).BringToFront()
        lines(6).BringToFront()
        lines(7).BringToFront()

        ' loadtheform and copyaxissitesin must run after the cells exist, because they touch every
        ' cell and the axis boxes.
        loadtheform()

        Panel3.Visible = True
        Panel4.Visible = True
        Panel5.Visible = True

        copyaxissitesin()
        ' Cells take their text from page2 here, before the min and max scan that reads that text.
        copydatain()

        Dim k As Integer
        For k = 0 To 251
            If CInt(Buttons(k).Text) > max Then
                max = CInt(Buttons(k).Text)
            End If
            If CInt(Buttons(k).Text) < min Then
                min = CInt(Buttons(k).Text)
            End If
        Next
        ' Any failure while colouring is ignored, so the form still loads.
        Try
            CheckColours()
        Catch
        End Try
        ' Started last, because moveblob indexes Buttons and lines, and every cell and marker must
        ' exist before the first tick.
        t = New System.Threading.Thread(AddressOf tracer)
        t.IsBackground = True
        t.Start()
        loadedpage = True
    End Sub

    ''' <summary>
    ''' Enables every cell, then disables them all again when page5(84) is 1, so a repeat call
    ''' reflects the current flag either way; then refreshes the axis labels.
    ''' </summary>
    Public Sub loadtheform()
        Dim t As Integer
        For t = 0 To 251
            Buttons(t).Enabled = True
        Next

        If page5(84) = 1 Then
            For t = 0 To 251
                Buttons(t).Enabled = False
            Next
        End If
        copyaxissitesin()
    End Sub

    ''' <summary>
    ''' Only forms whose flag is set are closed, so a reference is never used before Button1_Click
    ''' or pressup has created it.
    ''' </summary>
    Public Sub closecode()

        If showinginjtiming3d = True Then
            injtiming3dform.Close()
            showinginjtiming3d = False
        End If
        If showingmapadjustform = True Then
            mapadjustform.Close()
            showingmapadjustform = False
        End If
        RaiseEvent ClosedForm()
    End Sub

    ''' <summary>
    ''' Starts a possible selection at the pressed cell: both corners are set to it and it turns
    ''' yellow. The pressed cell captures the mouse, so moveover then receives coordinates relative
    ''' to that cell.
    ''' </summary>
    Public Sub pressdown(ByVal Sender As Object, ByVal E As System.Windows.Forms.MouseEventArgs)

        Dim i As Integer
        For i = 0 To 251
            If Sender Is Buttons(i) Then
                dragsite = i
                startdragsite = i
                Buttons(i).BackColor = Color.Yellow
                Buttons(i).ForeColor = Color.Black
                Exit For
            End If
        Next
        dragging = True
    End Sub

    ''' <summary>
    ''' Grows or shrinks the yellow rectangle by at most one column and one row per mouse event. e.X
    ''' and e.Y are relative to the start cell, and rowctr and colctr place the current corner cell
    ''' in those coordinates, so each test asks whether the pointer has left the corner cell.
    ''' </summary>
    Public Sub moveover(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If dragging = True Then

            Dim mouseposx, mouseposy As Integer

            mouseposx = e.X
            mouseposy = e.Y

            Dim i As Integer
            ' Past the right edge of the corner cell (width 40) and not in column 17: paint the
            ' next column across the rows from start to corner. Of each pair of loops only the one
            ' whose upper bound is not negative runs; when the rows are equal, both paint the same
            ' cell.
            If mouseposx > 40 + rowctr And dragsite Mod 18 < 17 Then
                For i = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                    Buttons(dragsite + 1 - (18 * i)).BackColor = Color.Yellow
                Next
                For i = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                    Buttons(dragsite + 1 + (18 * i)).BackColor = Color.Yellow
                Next
                Buttons(dragsite + 1).BackColor = Color.Yellow

                dragged = True
                dragsite = dragsite + 1
                rowctr = rowctr + 42

                ' A corner at or left of the start column after the step means the rectangle
                ' shrank, so the column just left goes back to normal. Example: start in column 5
                ' and corner in column 3; a step right makes the corner column 4, and column 3 is
                ' cleared.
                If dragsite Mod 18 <= startdragsite Mod 18 Then
                    For i = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                        Buttons(dragsite - 1 - (18 * i)).BackColor = Color.FromArgb(190, 215, 255)
                    Next
                    For i = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                        Buttons(dragsite - 1 + (18 * i)).BackColor = Color.FromArgb(190, 215, 255)
                    Next
                End If
            ElseIf mouseposx < -9 + rowctr And dragsite Mod 18 > 0 Then
                ' More than 9 pixels left of the corner cell's left edge and not in column 0: the
                ' mirror of the case above.
                For i = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                    Buttons(dragsite - 1 - (18 * i)).BackColor = Color.Yellow
                Next
                For i = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                    Buttons(dragsite - 1 + (18 * i)).BackColor = Color.Yellow
                Next
                Buttons(dragsite - 1).BackColor = Color.Yellow

                dragged = True
                dragsite = dragsite - 1
                rowctr = rowctr - 42

                If dragsite Mod 18 >= startdragsite Mod 18 Then
                    For i = 0 To CInt((dragsite / 18) - 0.49) - CInt((startdragsite / 18) - 0.49)
                        Buttons(dragsite + 1 - (18 * i)).BackColor = Color.FromArgb(190, 215, 255)
                    Next
                    For i = 0 To CInt((startdragsite / 18) - 0.49) - CInt((dragsite / 18) - 0.49)
                        Buttons(dragsite + 1 + (18 * i)).BackColor = Color.FromArgb(190, 215, 255)
                    Next
                End If
            End If

            ' More than 5 pixels above the corner cell and below row 13: the corner moves up to
            ' index + 18, since higher rows lie higher on screen, and the span from the start
            ' column to the corner column is painted.
            If mouseposy < -5 + colctr And CInt((dragsite / 18) - 0.49) < 13 Then
                For i = 0 To (dragsite Mod 18) - (startdragsite Mod 18)
                    Buttons(dragsite + 18 - i).BackColor = Color.Yellow
                Next
                For i = 0 To (startdragsite Mod 18) - (dragsite Mod 18)
                    Buttons(dragsite + 18 + i).BackColor = Color.Yellow
                Next
                dragged = True
                dragsite = dragsite + 18
                colctr = colctr - 22

                ' A step back toward the start row clears the row just left, as with columns.
                If CInt((dragsite / 18) - 0.49) <= CInt((startdragsite / 18) - 0.49) Then
                    For i = 0 To (dragsite Mod 18) - (startdragsite Mod 18)
                        Buttons(dragsite - 18 - i).BackColor = Color.FromArgb(190, 215, 255)
                    Next
                    For i = 0 To (startdragsite Mod 18) - (dragsite Mod 18)
                        Buttons(dragsite - 18 + i).BackColor = Color.FromArgb(190, 215, 255)
                    Next
                End If
            ElseIf mouseposy > 19 + colctr And CInt((dragsite / 18) - 0.49) > 0 Then
                ' Past the bottom edge of the corner cell (height 20) and above row 0: the corner
                ' moves down to index - 18.
                For i = 0 To (dragsite Mod 18) - (startdragsite Mod 18)
                    Buttons(dragsite - 18 - i).BackColor = Color.Yellow
                Next
                For i = 0 To (startdragsite Mod 18) - (dragsite Mod 18)
                    Buttons(dragsite - 18 + i).BackColor = Color.Yellow
                Next
                dragged = True
                dragsite = dragsite - 18
                colctr = colctr + 22

                If CInt((dragsite / 18) - 0.49) >= CInt((startdragsite / 18) - 0.49) Then
                    For i = 0 To (dragsite Mod 18) - (startdragsite Mod 18)
                        Buttons(dragsite + 18 - i).BackColor = Color.FromArgb(190, 215, 255)
                    Next
                    For i = 0 To (startdragsite Mod 18) - (dragsite Mod 18)
                        Buttons(dragsite + 18 + i).BackColor = Color.FromArgb(190, 215, 255)
                    Next
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' A press that never reached another cell opens nothing. After a drag the counters reset and
    ''' the adjust form opens, or comes forward if it is already open; either way focus returns to
    ''' the key site.
    ''' </summary>
    Public Sub pressup(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If dragged = True Then
            rowctr = 0
            colctr = 0
            dragging = False
            If showingmapadjustform = False Then
                mapadjustform = New mapadjustinjtim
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
    ''' Clears the selection by painting every cell normal, the key site included; moveblob paints
    ''' the key site blue again on its next tick.
    ''' </summary>
    Private Sub closedmapadjust() Handles mapadjustform.closedform

        showingmapadjustform = False

        Dim t As Integer
        For t = 0 To 251
            Buttons(t).BackColor = Color.FromArgb(190, 215, 255)
        Next
        dragged = False
    End Sub

    ''' <summary>
    ''' func 0 sets each yellow cell to val, 1 adds val with a ceiling of 358, and 2 subtracts val
    ''' with a floor of 0. Example: 350 with func 1 and val 10 gives 360, which is not below 359, so
    ''' the cell gets 358; 5 with func 2 and val 10 gives -5, so the cell gets 0.
    ''' </summary>
    Private Sub changevalmapadjust(ByVal func As Integer, ByVal val As Integer) Handles mapadjustform.changeval
        Dim t As Integer
        Try
        ' Cells changed before a bad one keep their new text, but page2 is not written, because
        ' the throw skips senddataout.
        For t = 0 To 251
            If Buttons(t).BackColor.Equals(Color.Yellow) Then
                If func = 0 Then
                    Buttons(t).Text = val
                ElseIf func = 1 Then
                    If CDbl(Buttons(t).Text) + val < 359 Then
                        Buttons(t).Text = CDbl(Buttons(t).Text) + val
                    Else
                        Buttons(t).Text = 358
                    End If
                ElseIf func = 2 Then
                    If CDbl(Buttons(t).Text) - val > -1 Then
                        Buttons(t).Text = CDbl(Buttons(t).Text) - val
                    Else
                        Buttons(t).Text = 0
                    End If
                End If
            End If
        Next

        ' senddataout also throws on a bad cell anywhere in the grid, not only on a yellow one,
        ' and then Write is not raised.
        senddataout()
        RaiseEvent Write()
        If showinginjtiming3d = True Then
            injtiming3dform.update3d()
        End If
        Catch ex As Exception
            ' A cell that is not a number, a blank one included, stops the adjustment.
            MessageBox.Show("Injection angle must be 0 - 358 degrees", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Polls forever: it sleeps 35 ms, then runs moveblob on the window thread through Invoke,
    ''' which waits for moveblob to finish. Any exception from Invoke or from moveblob ends the loop
    ''' quietly, and the thread with it.
    ''' </summary>
    Sub tracer()
        Try
            Dim MyMethod As New System.Windows.Forms.MethodInvoker(AddressOf moveblob)
            While True
                System.Threading.Thread.Sleep(35)
                Me.Invoke(MyMethod)
            End While
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Slots 0 to 7 hold the marker panels created in form6_Load.
    ''' </summary>
    Dim lines(8) As Panel

    ''' <summary>
    ''' Runs on the window thread at each tracer tick. It places the cell frame and axis panels at
    ''' the live bins and the rpm and load marks at interpolated positions, keeps the power trail,
    ''' makes the key site follow the live bins when tracing, paints the key site blue and moves
    ''' focus when asked.
    ''' </summary>
    Private Sub moveblob()

        ' Panel3 sits 2 pixels up and left of the live cell (cell Left 84 + x * 42, Top 342 - y *
        ' 22); Panel4 and Panel5 follow the same column and row along the axes.
        Dim newxpos As Integer = 82 + (rpmbin * 42)
        Dim newypos As Integer = 340 - (loadbin * 22)
        Panel3.SetBounds(newxpos, newypos, Panel3.Width, Panel3.Height)
        Panel4.SetBounds((newxpos - 80), 2, 44, 24)
        Panel5.SetBounds(2, (newypos - 52), 32, 24)
        Dim linepos As Integer

        ' Rpm mark as an x pixel: 103 puts the 3-pixel mark over the middle of column 0, and each
        ' column adds 42. rpm / 50 is compared with page5(141..158), which copyaxissitesin shows
        ' times 50. Below the first site the mark stays at column 0, in column 17 it is fixed, and
        ' otherwise it is interpolated. Example: rpmbin 2, page5(143) 40, page5(144) 50 and rpm
        ' 2250 give 45, which is halfway, so 103 + 84 + 21 = 208.
        If rpmbin = 17 Then
            linepos = 817
        ElseIf (rpm / 50) < page5(141) Then
            linepos = 103
        Else
            linepos = 103 + (42 * rpmbin) + ((42) * (((rpm / 50) - page5(141 + rpmbin))) / (page5(142 + rpmbin) - page5(141 + rpmbin)))
        End If
        lines(1).SetBounds((linepos), 337 - (loadbin * 22), 3, 5)
        lines(3).SetBounds((linepos), 362 - (loadbin * 22), 3, 5)
        lines(6).SetBounds((linepos + 1), 337 - (loadbin * 22) - 2, 1, 7)
        lines(4).SetBounds((linepos + 1), 362 - (loadbin * 22), 1, 7)

        ' Load mark as a y pixel: 350 is row 0, and each row is 22 higher, up to 64 for row 13. A
        ' page5(71) other than 0 means tps is compared directly with page5(2..15); otherwise map
        ' is compared in kPa, with page5(2..15) scaled by the formula that copyaxissitesin uses
        ' for the chosen page5(29).
        If page5(71) <> 0 Then
            If tps < page5(2) Then ' atm
                linepos = 350
            ElseIf tps > page5(15) Or loadbin = 13 Then
                linepos = 64
            Else
                linepos = 350 - (22 * loadbin) - (22 * (((tps) - page5(2 + loadbin)) / (page5(3 + loadbin) - page5(2 + loadbin))))
            End If
        ElseIf page5(29) = 0 Then
            If map < ((0.41 * page5(2)) - 1.0165) Then
                linepos = 350
            ElseIf map > (0.41 * ((page5(15))) - 1.0165) Or loadbin = 13 Then
                linepos = 64
            Else
                ' The -1.0165 offsets cancel in the difference, so this is a linear share of the
                ' step between two sites. Example: loadbin 3, page5(5) 100 and page5(6) 120 give
                ' 39.98 and 48.18 kPa; a map of 44.08 is about halfway, so 350 - 66 - 11 = 273.
                linepos = 350 - (22 * loadbin) - (22 * ((map - ((0.41 * page5(2 + loadbin)) - 1.0165)) / ((0.41 * page5(3 + loadbin)) - 1.0165 - ((0.41 * page5(2 + loadbin)) - 1.0165))))
            End If
        ElseIf page5(29) = 1 Then
            If map < (0.8201 * page5(2)) - 2.033 Then
                linepos = 350
            ElseIf map > (0.8201 * (page5(15))) - 2.033 Or loadbin = 13 Then
                linepos = 64
            Else
                linepos = 350 - (22 * loadbin) - (22 * ((map - ((0.8201 * page5(2 + loadbin)) - 2.033)) / ((0.8201 * page5(3 + loadbin)) - 2.033 - ((0.8201 * page5(2 + loadbin)) - 2.033))))
            End If
        Else
            If map < 1.2301 * page5(2) - 3.0495 Then
                linepos = 350
            ElseIf map > (1.2301 * (page5(15))) - 3.0495 Or loadbin = 13 Then
                linepos = 64
            Else
                linepos = 350 - (22 * loadbin) - (22 * ((map - ((1.2301 * page5(2 + loadbin)) - 3.0495)) / ((1.2301 * page5(3 + loadbin)) - 3.0495 - ((1.2301 * page5(2 + loadbin)) - 3.0495))))
            End If
        End If
        lines(0).SetBounds((79 + (rpmbin * 42)), linepos, 5, 3)
        lines(2).SetBounds((82 + 42 + (rpmbin * 42)), linepos, 5, 3)
        lines(7).SetBounds(77 + (rpmbin * 42), linepos + 1, 7, 1)
        lines(5).SetBounds(82 + 42 + (rpmbin * 42), linepos + 1, 7, 1)

        ' Without power mode, the cell the key site just left goes back to normal. With it, that
        ' cell and the live cell are darkened instead, so the trail stays until CheckColours or
        ' CheckBox2 clears it. Yellow selection cells are left alone in both cases.
        If powerenable = False Then
            If Buttons(prevkeysitey * 18 + prevkeysitex).BackColor.Equals(Color.Yellow) = False Then
                Buttons(prevkeysitey * 18 + prevkeysitex).BackColor = Color.FromArgb(190, 215, 255)
                Buttons(prevkeysitey * 18 + prevkeysitex).ForeColor = Color.Black
            End If
        Else
            If Buttons(prevkeysitey * 18 + prevkeysitex).BackColor.Equals(Color.Yellow) = False Then
                Buttons(prevkeysitey * 18 + prevkeysitex).BackColor = Color.FromArgb(90, 115, 155)
                Buttons(prevkeysitey * 18 + prevkeysitex).ForeColor = Color.Black
            End If

            If Buttons(loadbin * 18 + rpmbin).BackColor.Equals(Color.Yellow) = False Then
                Buttons(loadbin * 18 + rpmbin).BackColor = Color.FromArgb(90, 115, 155)
            End If
        End If

        ' While tracing, the key site is overwritten at every tick, so an arrow key or click lasts
        ' only until the next tick.
        If traceenable = True Then

            keysitey = loadbin
            keysitex = rpmbin

        End If

        ' A change since the last tick, from tracing or from anything else, asks for focus to move
        ' to the new key site.
        If prevkeysitey <> keysitey Or prevkeysitex <> keysitex Then
            entered = True
        End If

        prevkeysitey = keysitey
        prevkeysitex = keysitex

        If Buttons(keysitey * 18 + keysitex).BackColor.Equals(Color.Yellow) = False Then
            Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue
            Buttons(keysitey * 18 + keysitex).ForeColor = Color.White
        End If

        ' entered is cleared only when focus is actually moved, so a pending move waits until
        ' the form or one of its cells has focus.
        If entered = True And Me.ContainsFocus = True Then

            Buttons(keysitey * 18 + keysitex).Focus()
            Buttons(keysitey * 18 + keysitex).SelectAll()
            entered = False

        End If

    End Sub

    ''' <summary>
    ''' Entering the form asks moveblob to put focus on the key site cell on its next tick.
    ''' </summary>
    Private Sub form6_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        entered = True
    End Sub

    ''' <summary>
    ''' A click also ends a drag, so it is ignored while a selection is showing. Otherwise the
    ''' clicked cell becomes the key site; prev is set to it too, so moveblob sees no move, and
    ''' entered asks for focus.
    ''' </summary>
    Public Sub X_Click(ByVal Sender As Object, ByVal E As System.EventArgs)
        If dragged = False Then
            Dim i As Integer
            For i = 0 To 251
                If Sender Is Buttons(i) Then
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(190, 215, 255)
                    Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black

                    keysitex = i Mod 18
                    keysitey = ((i / 18) - 0.49)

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
    ''' For key presses that reach this handler, typing is limited to digits and backspace; s or S
    ''' runs the same check, send and Burn as Button1456.
    ''' </summary>
    Private Sub catchkeys2(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = "s" Or e.KeyChar = "S" Then
            Button1456_Click(Button1456, e)
            e.Handled = True
        ElseIf Char.IsDigit(e.KeyChar) = False And e.KeyChar <> ControlChars.Back Then
            e.Handled = True
            Return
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

                ' RaiseEvent runs the writeinjtimbyte handlers on this background thread, and the
                ' loop waits for them before it updates the 3D view.
                RaiseEvent writeinjtimbyte()
                Me.Invoke(New MethodInvoker(Sub()
                                                If showinginjtiming3d = True Then injtiming3dform.update3d()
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
    ''' Enter checks and sends the whole grid, PageUp and PageDown step the key site, and the arrow
    ''' keys move it. The 3D view forwards its key presses here through kp3dinjtiming.
    ''' </summary>
    Public Sub catchkeys(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            Try
                max = 0
                min = 255
                changedsite(keysitey * 18 + keysitex) = True
                Dim i As Integer
                For i = 0 To 251
                    ' A blank cell is refilled from page2 before the checks, so Enter restores it
                    ' rather than failing.
                    If Buttons(i).Text = "" Then
                        Buttons(i).Text = page2(i) * 2
                    End If
                    If CDbl(Buttons(i).Text) > max Then
                        max = Buttons(i).Text
                    ElseIf CDbl(Buttons(i).Text) < min Then
                        min = Buttons(i).Text
                    End If
                    ' The first cell outside 0 to 358 is restored from page2, and the throw shows
                    ' the message; nothing is sent, and cells already refilled keep their text.
                    If CDbl(Buttons(i).Text) > 358 Or CDbl(Buttons(i).Text) < 0 Then
                        Buttons(i).Text = (page2(i) * 2)
                        Throw New ArgumentException("Exception")
                    End If
                Next
                senddataout()
                RaiseEvent Write()
                CheckColours()
                If showinginjtiming3d = True Then
                    injtiming3dform.update3d()
                End If

            Catch ex As Exception
                MessageBox.Show("Injection angle must be 0 - 358 degrees", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        ElseIf e.KeyCode = Keys.PageUp Then
            Try
                ' Steps of 2 match the stored resolution, as page2 holds half the shown angle.
                ' Example: page2 45 shows 90; PageUp gives 92, which a send stores as 46. A value
                ' of 358 or more is left unchanged.
                If CDbl(Buttons(keysitey * 18 + keysitex).Text) < 358 Then
                    Buttons(keysitey * 18 + keysitex).Text = CDbl(Buttons(keysitey * 18 + keysitex).Text) + 2
                    changedsite(keysitey * 18 + keysitex) = True
                    If CDbl(Buttons(keysitey * 18 + keysitex).Text) > max Then
                        max = Buttons(keysitey * 18 + keysitex).Text
                    End If
                    ' writtencheck lets at most one gosend thread run at a time. Presses while it
                    ' runs still change the cell but start no new send; they set resend, and
                    ' gosend sends again.
                    If writtencheck = True Then
                        writtencheck = False
                        gui = New System.Threading.Thread(AddressOf gosend)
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
                ' A value of 0 or less is left unchanged.
                If CDbl(Buttons(keysitey * 18 + keysitex).Text) > 0 Then
                    Buttons(keysitey * 18 + keysitex).Text = CDbl(Buttons(keysitey * 18 + keysitex).Text) - 2
                    changedsite(keysitey * 18 + keysitex) = True
                    If CDbl(Buttons(keysitey * 18 + keysitex).Text) < min Then
                        min = Buttons(keysitey * 18 + keysitex).Text
                    End If
                    If writtencheck = True Then
                        writtencheck = False
                        gui = New System.Threading.Thread(AddressOf gosend)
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
                ' Before the key site leaves a cell, a value outside 0 to 358 is replaced from
                ' page2. Non-numeric text throws, the Catch restores it the same way, and the key
                ' site does not move.
                If keysitex < 17 Then
                    If CDbl(Buttons(keysitey * 18 + keysitex).Text) > 358 Or CDbl(Buttons(keysitey * 18 + keysitex).Text) < 0 Then
                        Buttons(keysitey * 18 + keysitex).Text = (page2(keysitey * 18 + keysitex) * 2)
                    End If
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(190, 215, 255)
                    Buttons(keysitey * 18 + keysitex).ForeColor = Color.Black

                    keysitex += 1

                    ' prev follows the key site so moveblob does not repaint the old cell, which
                    ' was already repainted just above.
                    prevkeysitex = keysitex

                    entered = True

                    Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue
                    Buttons(keysitey * 18 + keysitex).ForeColor = Color.White

                End If
                Buttons(keysitey * 18 + keysitex).Focus()
                Buttons(keysitey * 18 + keysitex).SelectAll()
            Catch
                Buttons(keysitey * 18 + keysitex).Text = (page2(keysitey * 18 + keysitex) * 2)
            End Try
        ElseIf e.KeyCode = Keys.Left Then
            Try
                If keysitex > 0 Then
                    If CDbl(Buttons(keysitey * 18 + keysitex).Text) > 358 Or CDbl(Buttons(keysitey * 18 + keysitex).Text) < 0 Then
                        Buttons(keysitey * 18 + keysitex).Text = (page2(keysitey * 18 + keysitex) * 2)
                    End If
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(190, 215, 255)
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
                Buttons(keysitey * 18 + keysitex).Text = (page2(keysitey * 18 + keysitex) * 2)
            End Try
        ElseIf e.KeyCode = Keys.Up Then
            Try
                ' Up raises the row because row 0 is at the bottom; maxloadsite and minloadsite
                ' bound the rows.
                If keysitey < maxloadsite Then
                    If CDbl(Buttons(keysitey * 18 + keysitex).Text) > 358 Or CDbl(Buttons(keysitey * 18 + keysitex).Text) < 0 Then
                        Buttons(keysitey * 18 + keysitex).Text = (page2(keysitey * 18 + keysitex) * 2)
                    End If

                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(190, 215, 255)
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
                Buttons(keysitey * 18 + keysitex).Text = (page2(keysitey * 18 + keysitex) * 2)
            End Try
        ElseIf e.KeyCode = Keys.Down Then
            Try
                If keysitey > minloadsite Then
                    If CDbl(Buttons(keysitey * 18 + keysitex).Text) > 358 Or CDbl(Buttons(keysitey * 18 + keysitex).Text) < 0 Then
                        Buttons(keysitey * 18 + keysitex).Text = (page2(keysitey * 18 + keysitex) * 2)
                    End If
                    Buttons(keysitey * 18 + keysitex).BackColor = Color.FromArgb(190, 215, 255)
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
                Buttons(keysitey * 18 + keysitex).Text = (page2(keysitey * 18 + keysitex) * 2)
            End Try
        End If


    End Sub

    ''' <summary>
    ''' Checks every cell for 0 to 358, copies the cells to page2, checks page2 again for 0 to 179,
    ''' then raises Burn. The first failing cell is restored from page2 and the message shows; a
    ''' failure in the second check comes after page2 was already written.
    ''' </summary>
    Private Sub Button1456_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1456.Click
        Try
            Dim i As Integer
            For i = 0 To 251
                If CDbl(Buttons(i).Text) > 358 Or CDbl(Buttons(i).Text) < 0 Then
                    Buttons(i).Text = (page2(i) * 2)
                    Throw New ArgumentException("Exception")
                End If
            Next
            senddataout()
            For i = 0 To 251
                If page2(i) > 179 Or page2(i) < 0 Then
                    Buttons(i).Text = (page2(i) * 2)
                    Throw New ArgumentException("Exception")
                End If
            Next

            RaiseEvent Burn()
            If showinginjtiming3d = True Then
                injtiming3dform.update3d()
            End If
            CheckColours()

        Catch ex As Exception
            MessageBox.Show("Injection angle must be 0 - 358 degrees", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

        Buttons(keysitey * 18 + keysitex).Focus()
    End Sub

    ''' <summary>
    ''' Shows each page2 entry doubled: 45 appears as 90.
    ''' </summary>
    Private Sub copydatain()
        Dim t As Integer
        For t = 0 To 251
            Buttons(t).Text = page2(t) * 2
        Next
    End Sub

    ''' <summary>
    ''' Reverse of copydatain: each cell's number is halved into page2. CDbl throws on blank or
    ''' non-numeric text, leaving the entries before that cell already written; every caller catches
    ''' it.
    ''' </summary>
    Private Sub senddataout()
        Dim t As Integer
        For t = 0 To 251
            page2(t) = CDbl(Buttons(t).Text) / 2
        Next
    End Sub

    ''' <summary>
    ''' Refreshes both axis labels from page5 and redraws the 3D view if it is open. The rpm boxes
    ''' show page5(141..158) times 50, so 40 shows as 2000.
    ''' </summary>
    Public Sub copyaxissitesin()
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

        Dim ctrl As Control
        Dim t, kpa As Integer
        ' A page5(71) of 0 shows load as kPa, with page5(29) choosing among three linear scalings;
        ' any other page5(71) shows the raw sites as percent.
        If page5(71) = 0 Then
            If page5(29) = 0 Then
                For Each ctrl In Panel2.Controls
                    For t = 1 To 14
                        If TypeOf ctrl Is TextBox And ctrl.Name = ("TextBox" & t) Then
                            ' TextBox t shows site page5(16 - t): TextBox1 at the top gets
                            ' page5(15), and TextBox14 at the bottom gets page5(2), matching row 0
                            ' at the bottom. Boxes are matched by name, so renaming them breaks
                            ' the axis. kpa is an Integer: raw 100 gives 41 - 1.0165 = 39.98, shown
                            ' as 40. Negative results show 0.
                            kpa = (0.41 * page5(16 - t)) - 1.0165
                            If kpa >= 0 Then
                                ctrl.Text = kpa
                            Else
                                ctrl.Text = 0
                            End If
                        End If
                    Next
                Next

                Label4.Text = "(kPa)"

            ElseIf page5(29) = 1 Then
                For Each ctrl In Panel2.Controls
                    For t = 1 To 14
                        If TypeOf ctrl Is TextBox And ctrl.Name = ("TextBox" & t) Then
                            ' Second scaling: raw 100 gives 82.01 - 2.033 = 79.98, shown as 80.
                            kpa = (0.8201 * page5(16 - t)) - 2.033
                            If kpa >= 0 Then
                                ctrl.Text = kpa
                            Else
                                ctrl.Text = 0
                            End If
                        End If
                    Next
                Next

                Label4.Text = "(kPa)"
            ElseIf page5(29) = 2 Then
                For Each ctrl In Panel2.Controls
                    For t = 1 To 14
                        If TypeOf ctrl Is TextBox And ctrl.Name = ("TextBox" & t) Then
                            ' Third scaling: raw 100 gives 123.01 - 3.0495 = 119.96, shown as 120.
                            kpa = (1.2301 * page5(16 - t)) - 3.0495
                            If kpa >= 0 Then
                                ctrl.Text = kpa
                            Else
                                ctrl.Text = 0
                            End If
                        End If
                    Next
                Next

                Label4.Text = "(kPa)"
            End If
        Else
            For Each ctrl In Panel2.Controls
                For t = 1 To 14
                    If TypeOf ctrl Is TextBox And ctrl.Name = ("TextBox" & t) Then
                        ctrl.Text = page5(16 - t)
                    End If
                Next
            Next

            Label4.Text = "(%)"
        End If
        If showinginjtiming3d = True Then

            injtiming3dform.drawgraph()
        End If
    End Sub

    ''' <summary>
    ''' Paints every cell normal and the key site blue; it leaves yellow cells alone only while the
    ''' adjust form is open. Any error is ignored.
    ''' </summary>
    Public Sub CheckColours()
        Try
            Dim i As Integer
            For i = 0 To 251
                If showingmapadjustform And Buttons(i).BackColor.Equals(Color.Yellow) Then Continue For
                Buttons(i).BackColor = Color.FromArgb(190, 215, 255)
                Buttons(i).ForeColor = Color.Black
            Next
            ' Resetting every cell clears the power-run trail; the yellow selection stays while the
            ' adjust form is open.
            If showingmapadjustform And Buttons(keysitey * 18 + keysitex).BackColor.Equals(Color.Yellow) Then Exit Try
            Buttons(keysitey * 18 + keysitex).BackColor = Color.Blue
            Buttons(keysitey * 18 + keysitex).ForeColor = Color.White

        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Turning tracing on or off asks for focus to move to the key site on the next tick.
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
    ''' Opens the 3D view once, and later presses bring the same window forward. Focus goes back to
    ''' the key site so the keys keep editing the grid.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If showinginjtiming3d = False Then
            injtiming3dform = New injtiming3d
            injtiming3dform.MdiParent = Me.MdiParent
            injtiming3dform.Show()
            showinginjtiming3d = True
        Else
            injtiming3dform.BringToFront()
        End If
        Buttons(keysitey * 18 + keysitex).Focus()
    End Sub

    ''' <summary>
    ''' Lets Button1_Click create a new 3D view next time, and stops updates to the closed one.
    ''' </summary>
    Private Sub closed3dinjtiming() Handles injtiming3dform.closedform
        showinginjtiming3d = False
    End Sub

    ''' <summary>
    ''' Keys pressed in the 3D view edit the grid as if they were pressed here.
    ''' </summary>
    Private Sub kp3dinjtiming(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles injtiming3dform.keypressed
        catchkeys(sender, e)
    End Sub

    ''' <summary>
    ''' Unchecking clears the power trail by painting every cell normal, yellow ones included;
    ''' moveblob repaints the key site blue on its next tick.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If CheckBox2.Checked = True Then
            powerenable = True
        Else
            powerenable = False
            Dim t As Integer
            For t = 0 To 251
                Buttons(t).BackColor = Color.FromArgb(190, 215, 255)
                Buttons(t).ForeColor = Color.Black
            Next
        End If
        entered = True

    End Sub
End Class
