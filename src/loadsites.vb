''' <summary>
''' Lets the user view and edit fourteen load sites held in page5(2) to page5(15), shown in TextBox1
''' to TextBox14 inside Panel2. copyaxissitesin fills the boxes from page5. When page5(71) is 0 it
''' converts each stored value to kPa with one of three linear scales chosen by page5(29); otherwise
''' it shows the value unchanged as percent. Button1_Click checks the boxes for range and
''' left-to-right order, applies the inverse scale and writes page5, then raises SettingsBurned and
''' changedloadsites in that order. CheckColours shades every box by its value relative to the
''' others and runs at the end of both the fill and the apply paths.
''' </summary>
Public Class loadsites


    Public Event closedform()
    ''' <summary>
    ''' Raised right after SettingsBurned, once a successful apply has written page5(2) to
    ''' page5(15).
    ''' </summary>
    Public Event changedloadsites()
    ''' <summary>
    ''' Raised first after a successful apply. Both events fire after page5 has been written and
    ''' before CheckColours runs.
    ''' </summary>
    Public Event SettingsBurned()
    ''' <summary>
    ''' Fills the boxes as soon as the form loads, so they start from the current page5 contents.
    ''' </summary>
    Private Sub loadsites_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        copyaxissitesin()

    End Sub
    ''' <summary>
    ''' Each TextBoxN takes page5(N + 1), so TextBox1 shows page5(2) and TextBox14 shows page5(15).
    ''' Controls outside Panel2, and Panel2 controls not named TextBox1 to TextBox14, are left
    ''' alone.
    ''' </summary>
    Public Sub copyaxissitesin()

        Dim ctrl As Control
        Dim id As Integer
        Dim kpa As Integer

        ' page5(71) picks the unit: 0 shows kPa with a scale chosen by page5(29), and any other
        ' value shows the stored numbers directly as percent. If page5(71) is 0 and page5(29) is
        ' not 0, 1 or 2, no box is written, although Label4 still reads (kPa).
        If page5(71) = 0 Then

            Label4.Text = "(kPa)"

            If page5(29) = 0 Then
                For Each ctrl In Panel2.Controls
                    id = 1
                    ' For each control the inner loop tries all fourteen names; a control has one
                    ' name, so each box is written at most once per call.
                    Do While id < 15
                        ' And does not short-circuit, so the name test runs for every control;
                        ' only a TextBox with a matching name is written.
                        If TypeOf ctrl Is TextBox And ctrl.Name = "TextBox" + CStr(id) Then
                            ' kpa is an Integer, so the kPa value is rounded on assignment. For
                            ' example, raw 100 gives 41.0 - 1.0165 = 39.98, shown as 40. Raw 0 or
                            ' 1 gives a small negative, which is clamped to 0 below.
                            kpa = (0.4100 * page5(1 + id)) - 1.0165
                            If kpa >= 0 Then
                                ctrl.Text = CStr(kpa)
                            Else
                                ctrl.Text = "0"
                            End If
                        End If
                        id = id + 1
                    Loop
                Next

            ElseIf page5(29) = 1 Then
                For Each ctrl In Panel2.Controls
                    id = 1
                    Do While id < 15
                        If TypeOf ctrl Is TextBox And ctrl.Name = "TextBox" + CStr(id) Then
                            ' This scale uses twice the slope and offset of the first. Raw 100
                            ' gives 82.01 - 2.033 = 79.977, shown as 80. Raw 2 gives -0.39, which
                            ' rounds to 0 before the test and so prints 0 directly. Raw 0 gives
                            ' -2.033, which rounds to -2 and is clamped to 0.
                            kpa = (0.8201 * page5(1 + id)) - 2.033
                            If kpa >= 0 Then
                                ctrl.Text = CStr(kpa)
                            Else
                                ctrl.Text = "0"
                            End If
                        End If
                        id = id + 1
                    Loop
                Next

            ElseIf page5(29) = 2 Then
                For Each ctrl In Panel2.Controls
                    id = 1
                    Do While id < 15
                        If TypeOf ctrl Is TextBox And ctrl.Name = "TextBox" + CStr(id) Then
                            ' This scale uses three times the first slope. Raw 100 gives 123.01 -
                            ' 3.0495 = 119.96, shown as 120.
                            kpa = (1.2301 * page5(1 + id)) - 3.0495
                            If kpa >= 0 Then
                                ctrl.Text = CStr(kpa)
                            Else
                                ctrl.Text = "0"
                            End If
                        End If
                        id = id + 1
                    Loop
                Next

            End If
        Else
            For Each ctrl In Panel2.Controls
                id = 1
                Do While id < 15
                    If TypeOf ctrl Is TextBox And ctrl.Name = "TextBox" + CStr(id) Then
                        ' Percent mode applies no scaling, so the boxes and page5 use the same
                        ' numbers.
                        ctrl.Text = CStr(page5(1 + id))
                    End If
                    id = id + 1
                Loop
            Next
            Label4.Text = "(%)"
        End If

        ' Recolours after every fill, so the shading matches the values just shown.
        CheckColours()

    End Sub

    ''' <summary>
    ''' Applies the edited boxes only when all fourteen pass both checks. Because page5 is written
    ''' only after the checks, a failure shows a message and leaves page5 untouched. Each failure is
    ''' thrown so its Catch can pick the message: ArgumentException for range, ArithmeticException
    ''' for order, and anything else, such as text CDbl cannot convert, goes to the general catch.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        'First check the value of each Textbox & then pass the value withe high resolution

        If page5(71) = 0 Then
            If page5(29) = 0 Then
                Try
                    ' VB Or does not short-circuit, so every box is parsed here. One box holding
                    ' letters makes CDbl throw before the range test can raise ArgumentException,
                    ' and control lands in the general catch. The limit for this scale is 0 to 100
                    ' inclusive.
                    If CDbl(TextBox14.Text) < 0 Or CDbl(TextBox14.Text) > 100 _
                Or CDbl(TextBox13.Text) < 0 Or CDbl(TextBox13.Text) > 100 _
                Or CDbl(TextBox12.Text) < 0 Or CDbl(TextBox12.Text) > 100 _
                Or CDbl(TextBox11.Text) < 0 Or CDbl(TextBox11.Text) > 100 _
                Or CDbl(TextBox10.Text) < 0 Or CDbl(TextBox10.Text) > 100 _
                Or CDbl(TextBox9.Text) < 0 Or CDbl(TextBox9.Text) > 100 _
                Or CDbl(TextBox8.Text) < 0 Or CDbl(TextBox8.Text) > 100 _
                Or CDbl(TextBox7.Text) < 0 Or CDbl(TextBox7.Text) > 100 _
                Or CDbl(TextBox6.Text) < 0 Or CDbl(TextBox6.Text) > 100 _
                Or CDbl(TextBox5.Text) < 0 Or CDbl(TextBox5.Text) > 100 _
                Or CDbl(TextBox4.Text) < 0 Or CDbl(TextBox4.Text) > 100 _
                Or CDbl(TextBox3.Text) < 0 Or CDbl(TextBox3.Text) > 100 _
                Or CDbl(TextBox2.Text) < 0 Or CDbl(TextBox2.Text) > 100 _
                Or CDbl(TextBox1.Text) < 0 Or CDbl(TextBox1.Text) > 100 Then

                        ' Thrown on any out-of-range box; its Catch names the limit for the active
                        ' scale.
                        Throw New ArgumentException()
                    End If
                    ' Order is checked on CInt-rounded values and allows equal neighbours: 10, 10,
                    ' 20 passes, while 20, 10 fails. Because of rounding, 10.4 followed by 10.2
                    ' compares as 10 and 10 and passes. The range test has already passed, so
                    ' these CInt calls stay well inside Integer range.
                    If CInt(TextBox14.Text) < CInt(TextBox13.Text) _
                    Or CInt(TextBox13.Text) < CInt(TextBox12.Text) _
                    Or CInt(TextBox12.Text) < CInt(TextBox11.Text) _
                    Or CInt(TextBox11.Text) < CInt(TextBox10.Text) _
                    Or CInt(TextBox10.Text) < CInt(TextBox9.Text) _
                    Or CInt(TextBox9.Text) < CInt(TextBox8.Text) _
                    Or CInt(TextBox8.Text) < CInt(TextBox7.Text) _
                    Or CInt(TextBox7.Text) < CInt(TextBox6.Text) _
                    Or CInt(TextBox6.Text) < CInt(TextBox5.Text) _
                    Or CInt(TextBox5.Text) < CInt(TextBox4.Text) _
                    Or CInt(TextBox4.Text) < CInt(TextBox3.Text) _
                    Or CInt(TextBox3.Text) < CInt(TextBox2.Text) _
                    Or CInt(TextBox2.Text) < CInt(TextBox1.Text) Then
                        Throw New ArithmeticException()
                    End If

                    ' Inverse of the first display scale: 40 kPa gives (40 + 1.0165) / 0.41 =
                    ' 100.04, close to the raw 100 that displays as 40.
                    page5(2) = (((CDbl(TextBox1.Text)) + 1.0165) / 0.41)
                    page5(3) = (((CDbl(TextBox2.Text)) + 1.0165) / 0.41)
                    page5(4) = (((CDbl(TextBox3.Text)) + 1.0165) / 0.41)
                    page5(5) = (((CDbl(TextBox4.Text)) + 1.0165) / 0.41)
                    page5(6) = (((CDbl(TextBox5.Text)) + 1.0165) / 0.41)
                    page5(7) = (((CDbl(TextBox6.Text)) + 1.0165) / 0.41) '5
                    page5(8) = (((CDbl(TextBox7.Text)) + 1.0165) / 0.41)
                    page5(9) = (((CDbl(TextBox8.Text)) + 1.0165) / 0.41)
                    page5(10) = (((CDbl(TextBox9.Text)) + 1.0165) / 0.41)
                    page5(11) = (((CDbl(TextBox10.Text)) + 1.0165) / 0.41)
                    page5(12) = (((CDbl(TextBox11.Text)) + 1.0165) / 0.41) '10
                    page5(13) = (((CDbl(TextBox12.Text)) + 1.0165) / 0.41)
                    page5(14) = (((CDbl(TextBox13.Text)) + 1.0165) / 0.41)
                    page5(15) = (((CDbl(TextBox14.Text)) + 1.0165) / 0.41)

                    ' Raised only after all fourteen writes, so handlers see the full new set.
                    ' CheckColours then shades the boxes from their current text.
                    RaiseEvent SettingsBurned()
                    RaiseEvent changedloadsites()
                    CheckColours()

                Catch ex As System.ArgumentException
                    MessageBox.Show("Using 1 Bar MAP, load sites must be 0 - 100kPa", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch axe As System.ArithmeticException
                    MessageBox.Show("Load site values must increase from left to right.", "Check orders...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch newerror As System.Exception
                    ' Reached when a box holds text that CDbl or CInt cannot convert, such as
                    ' letters, so the user sees the range message.
                    MessageBox.Show("Using 1 Bar MAP, load sites must be 0 - 100kPa", "Check orders...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
            ElseIf page5(29) = 1 Then
                Try
                    ' Same two checks as the first scale, with an upper limit of 200.
                    If CDbl(TextBox14.Text) < 0 Or CDbl(TextBox14.Text) > 200 _
                Or CDbl(TextBox13.Text) < 0 Or CDbl(TextBox13.Text) > 200 _
                Or CDbl(TextBox12.Text) < 0 Or CDbl(TextBox12.Text) > 200 _
                Or CDbl(TextBox11.Text) < 0 Or CDbl(TextBox11.Text) > 200 _
                Or CDbl(TextBox10.Text) < 0 Or CDbl(TextBox10.Text) > 200 _
                Or CDbl(TextBox9.Text) < 0 Or CDbl(TextBox9.Text) > 200 _
                Or CDbl(TextBox8.Text) < 0 Or CDbl(TextBox8.Text) > 200 _
                Or CDbl(TextBox7.Text) < 0 Or CDbl(TextBox7.Text) > 200 _
                Or CDbl(TextBox6.Text) < 0 Or CDbl(TextBox6.Text) > 200 _
                Or CDbl(TextBox5.Text) < 0 Or CDbl(TextBox5.Text) > 200 _
                Or CDbl(TextBox4.Text) < 0 Or CDbl(TextBox4.Text) > 200 _
                Or CDbl(TextBox3.Text) < 0 Or CDbl(TextBox3.Text) > 200 _
                Or CDbl(TextBox2.Text) < 0 Or CDbl(TextBox2.Text) > 200 _
                Or CDbl(TextBox1.Text) < 0 Or CDbl(TextBox1.Text) > 200 Then

                        Throw New ArgumentException()
                    End If
                    If CInt(TextBox14.Text) < CInt(TextBox13.Text) _
                    Or CInt(TextBox13.Text) < CInt(TextBox12.Text) _
                    Or CInt(TextBox12.Text) < CInt(TextBox11.Text) _
                    Or CInt(TextBox11.Text) < CInt(TextBox10.Text) _
                    Or CInt(TextBox10.Text) < CInt(TextBox9.Text) _
                    Or CInt(TextBox9.Text) < CInt(TextBox8.Text) _
                    Or CInt(TextBox8.Text) < CInt(TextBox7.Text) _
                    Or CInt(TextBox7.Text) < CInt(TextBox6.Text) _
                    Or CInt(TextBox6.Text) < CInt(TextBox5.Text) _
                    Or CInt(TextBox5.Text) < CInt(TextBox4.Text) _
                    Or CInt(TextBox4.Text) < CInt(TextBox3.Text) _
                    Or CInt(TextBox3.Text) < CInt(TextBox2.Text) _
                    Or CInt(TextBox2.Text) < CInt(TextBox1.Text) Then
                        Throw New ArithmeticException()
                    End If

                    ' Inverse of the second scale: 80 kPa gives (80 + 2.033) / 0.8201 = 100.03.
                    page5(2) = (((CDbl(TextBox1.Text)) + 2.033) / 0.8201)
                    page5(3) = (((CDbl(TextBox2.Text)) + 2.033) / 0.8201)
                    page5(4) = (((CDbl(TextBox3.Text)) + 2.033) / 0.8201)
                    page5(5) = (((CDbl(TextBox4.Text)) + 2.033) / 0.8201)
                    page5(6) = (((CDbl(TextBox5.Text)) + 2.033) / 0.8201)
                    page5(7) = (((CDbl(TextBox6.Text)) + 2.033) / 0.8201)
                    page5(8) = (((CDbl(TextBox7.Text)) + 2.033) / 0.8201)
                    page5(9) = (((CDbl(TextBox8.Text)) + 2.033) / 0.8201)
                    page5(10) = (((CDbl(TextBox9.Text)) + 2.033) / 0.8201)
                    page5(11) = (((CDbl(TextBox10.Text)) + 2.033) / 0.8201)
                    page5(12) = (((CDbl(TextBox11.Text)) + 2.033) / 0.8201)
                    page5(13) = (((CDbl(TextBox12.Text)) + 2.033) / 0.8201)
                    page5(14) = (((CDbl(TextBox13.Text)) + 2.033) / 0.8201)
                    page5(15) = (((CDbl(TextBox14.Text)) + 2.033) / 0.8201)

                    RaiseEvent SettingsBurned()
                    RaiseEvent changedloadsites()
                    CheckColours()

                Catch ex As System.ArgumentException
                    MessageBox.Show("Using 2 Bar MAP, load sites must be 0 - 200kPa", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch axe As System.ArithmeticException
                    MessageBox.Show("Load site values must increase from left to right.", "Check orders...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch newerror As System.Exception
                    MessageBox.Show("Using 2 Bar MAP, load sites must be 0 - 200kPa", "Check orders...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
            Else
                Try
                    ' Upper limit 300. This branch handles any page5(29) other than 0 or 1,
                    ' whereas the fill needs exactly 2 to show the third scale.
                    If CDbl(TextBox14.Text) < 0 Or CDbl(TextBox14.Text) > 300 _
                Or CDbl(TextBox13.Text) < 0 Or CDbl(TextBox13.Text) > 300 _
                Or CDbl(TextBox12.Text) < 0 Or CDbl(TextBox12.Text) > 300 _
                Or CDbl(TextBox11.Text) < 0 Or CDbl(TextBox11.Text) > 300 _
                Or CDbl(TextBox10.Text) < 0 Or CDbl(TextBox10.Text) > 300 _
                Or CDbl(TextBox9.Text) < 0 Or CDbl(TextBox9.Text) > 300 _
                Or CDbl(TextBox8.Text) < 0 Or CDbl(TextBox8.Text) > 300 _
                Or CDbl(TextBox7.Text) < 0 Or CDbl(TextBox7.Text) > 300 _
                Or CDbl(TextBox6.Text) < 0 Or CDbl(TextBox6.Text) > 300 _
                Or CDbl(TextBox5.Text) < 0 Or CDbl(TextBox5.Text) > 300 _
                Or CDbl(TextBox4.Text) < 0 Or CDbl(TextBox4.Text) > 300 _
                Or CDbl(TextBox3.Text) < 0 Or CDbl(TextBox3.Text) > 300 _
                Or CDbl(TextBox2.Text) < 0 Or CDbl(TextBox2.Text) > 300 _
                Or CDbl(TextBox1.Text) < 0 Or CDbl(TextBox1.Text) > 300 Then

                        Throw New ArgumentException()
                    End If
                    If CInt(TextBox14.Text) < CInt(TextBox13.Text) _
                    Or CInt(TextBox13.Text) < CInt(TextBox12.Text) _
                    Or CInt(TextBox12.Text) < CInt(TextBox11.Text) _
                    Or CInt(TextBox11.Text) < CInt(TextBox10.Text) _
                    Or CInt(TextBox10.Text) < CInt(TextBox9.Text) _
                    Or CInt(TextBox9.Text) < CInt(TextBox8.Text) _
                    Or CInt(TextBox8.Text) < CInt(TextBox7.Text) _
                    Or CInt(TextBox7.Text) < CInt(TextBox6.Text) _
                    Or CInt(TextBox6.Text) < CInt(TextBox5.Text) _
                    Or CInt(TextBox5.Text) < CInt(TextBox4.Text) _
                    Or CInt(TextBox4.Text) < CInt(TextBox3.Text) _
                    Or CInt(TextBox3.Text) < CInt(TextBox2.Text) _
                    Or CInt(TextBox2.Text) < CInt(TextBox1.Text) Then
                        Throw New ArithmeticException()
                    End If

                    ' Inverse of the third scale: 120 kPa gives (120 + 3.0495) / 1.2301 = 100.03.
                    page5(2) = (((CDbl(TextBox1.Text)) + 3.0495) / 1.2301)
                    page5(3) = (((CDbl(TextBox2.Text)) + 3.0495) / 1.2301)
                    page5(4) = (((CDbl(TextBox3.Text)) + 3.0495) / 1.2301)
                    page5(5) = (((CDbl(TextBox4.Text)) + 3.0495) / 1.2301)
                    page5(6) = (((CDbl(TextBox5.Text)) + 3.0495) / 1.2301)
                    page5(7) = (((CDbl(TextBox6.Text)) + 3.0495) / 1.2301)
                    page5(8) = (((CDbl(TextBox7.Text)) + 3.0495) / 1.2301)
                    page5(9) = (((CDbl(TextBox8.Text)) + 3.0495) / 1.2301)
                    page5(10) = (((CDbl(TextBox9.Text)) + 3.0495) / 1.2301)
                    page5(11) = (((CDbl(TextBox10.Text)) + 3.0495) / 1.2301)
                    page5(12) = (((CDbl(TextBox11.Text)) + 3.0495) / 1.2301)
                    page5(13) = (((CDbl(TextBox12.Text)) + 3.0495) / 1.2301)
                    page5(14) = (((CDbl(TextBox13.Text)) + 3.0495) / 1.2301)
                    page5(15) = (((CDbl(TextBox14.Text)) + 3.0495) / 1.2301)

                    RaiseEvent SettingsBurned()
                    RaiseEvent changedloadsites()
                    CheckColours()

                Catch ex As System.ArgumentException
                    MessageBox.Show("Using 3 Bar MAP, load sites must be 0 - 300kPa", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch axe As System.ArithmeticException
                    MessageBox.Show("Load site values must increase from left to right.", "Check orders...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch newerror As System.Exception
                    MessageBox.Show("Using 3 Bar MAP, load sites must be 0 - 300kPa", "Check orders...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Try
            End If
        Else
            Try
                ' Percent mode checks the plain numbers against 0 to 100 and then applies the same
                ' order rule.
                If CDbl(TextBox14.Text) < 0 Or CDbl(TextBox14.Text) > 100 _
            Or CDbl(TextBox13.Text) < 0 Or CDbl(TextBox13.Text) > 100 _
            Or CDbl(TextBox12.Text) < 0 Or CDbl(TextBox12.Text) > 100 _
            Or CDbl(TextBox11.Text) < 0 Or CDbl(TextBox11.Text) > 100 _
            Or CDbl(TextBox10.Text) < 0 Or CDbl(TextBox10.Text) > 100 _
            Or CDbl(TextBox9.Text) < 0 Or CDbl(TextBox9.Text) > 100 _
            Or CDbl(TextBox8.Text) < 0 Or CDbl(TextBox8.Text) > 100 _
            Or CDbl(TextBox7.Text) < 0 Or CDbl(TextBox7.Text) > 100 _
            Or CDbl(TextBox6.Text) < 0 Or CDbl(TextBox6.Text) > 100 _
            Or CDbl(TextBox5.Text) < 0 Or CDbl(TextBox5.Text) > 100 _
            Or CDbl(TextBox4.Text) < 0 Or CDbl(TextBox4.Text) > 100 _
            Or CDbl(TextBox3.Text) < 0 Or CDbl(TextBox3.Text) > 100 _
            Or CDbl(TextBox2.Text) < 0 Or CDbl(TextBox2.Text) > 100 _
            Or CDbl(TextBox1.Text) < 0 Or CDbl(TextBox1.Text) > 100 Then

                    Throw New ArgumentException()
                End If
                If CInt(TextBox14.Text) < CInt(TextBox13.Text) _
                Or CInt(TextBox13.Text) < CInt(TextBox12.Text) _
                Or CInt(TextBox12.Text) < CInt(TextBox11.Text) _
                Or CInt(TextBox11.Text) < CInt(TextBox10.Text) _
                Or CInt(TextBox10.Text) < CInt(TextBox9.Text) _
                Or CInt(TextBox9.Text) < CInt(TextBox8.Text) _
                Or CInt(TextBox8.Text) < CInt(TextBox7.Text) _
                Or CInt(TextBox7.Text) < CInt(TextBox6.Text) _
                Or CInt(TextBox6.Text) < CInt(TextBox5.Text) _
                Or CInt(TextBox5.Text) < CInt(TextBox4.Text) _
                Or CInt(TextBox4.Text) < CInt(TextBox3.Text) _
                Or CInt(TextBox3.Text) < CInt(TextBox2.Text) _
                Or CInt(TextBox2.Text) < CInt(TextBox1.Text) Then
                    Throw New ArithmeticException()
                End If

                ' No scaling here, but CInt rounds to the nearest whole number, with halves going
                ' to the even neighbour: 50.5 is stored as 50 and 51.5 as 52.
                page5(2) = (CInt(TextBox1.Text))
                page5(3) = (CInt(TextBox2.Text))
                page5(4) = (CInt(TextBox3.Text))
                page5(5) = (CInt(TextBox4.Text))
                page5(6) = (CInt(TextBox5.Text))
                page5(7) = (CInt(TextBox6.Text))
                page5(8) = (CInt(TextBox7.Text))
                page5(9) = (CInt(TextBox8.Text))
                page5(10) = (CInt(TextBox9.Text))
                page5(11) = (CInt(TextBox10.Text))
                page5(12) = (CInt(TextBox11.Text))
                page5(13) = (CInt(TextBox12.Text))
                page5(14) = (CInt(TextBox13.Text))
                page5(15) = (CInt(TextBox14.Text))

                RaiseEvent SettingsBurned()
                RaiseEvent changedloadsites()
                CheckColours()
            Catch ex As System.ArgumentException
                MessageBox.Show("Using TPS, load sites must be 0 - 100%", "Check value...", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch axe As System.ArithmeticException
                MessageBox.Show("Load site values must increase from left to right.", "Check orders...", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch newerror As System.Exception
                MessageBox.Show("Using TPS, load sites must be 0 - 100%", "Check orders...", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Shades each TextBox in Panel2 pale yellow for the lowest value through deeper yellow for the
    ''' highest, relative to the other boxes. If any box text cannot be converted, the first loop
    ''' throws, the empty Catch swallows it, and no box is recoloured.
    ''' </summary>
    Public Sub CheckColours()
        Dim n As Control
        Dim max As Integer
        Dim min As Integer
        Dim i As Integer

        Try
            ' min starts at 255 and max at 0, so the first pass pulls them towards the smallest
            ' and largest box values. Each value is compared as a Double but stored after CInt
            ' rounding.
            min = 255
            max = 0
            For Each n In Panel2.Controls
                ' The type is matched by its full name string, so only plain TextBox controls
                ' count, not classes derived from TextBox.
                If n.GetType.ToString = "System.Windows.Forms.TextBox" Then
                    If CDbl(n.Text) < min Then min = CInt(n.Text)
                    If CDbl(n.Text) > max Then max = CInt(n.Text)
                End If

            Next

            ' max now holds the spread. Forcing it to 1 when all boxes are equal avoids dividing
            ' by zero and gives every box the lightest shade.
            max -= min
            If max = 0 Then max = 1

            For Each n In Panel2.Controls
                If n.GetType.ToString = "System.Windows.Forms.TextBox" Then
                    ' Blue runs from 225 for the minimum down to 105 for the maximum. With min 20
                    ' and max 100 the spread is 80, so a box reading 60 gets 225 - 40 / 80 * 120 =
                    ' 165.
                    i = 225 - ((CDbl(n.Text) - min) / max * 120)
                    ' Red and green stay at 255, so a lower blue value gives a deeper yellow.
                    n.BackColor = Drawing.Color.FromArgb(255, 255, i)
                End If
            Next

        Catch
            'Do nothing
        End Try

    End Sub

End Class
