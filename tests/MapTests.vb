Imports Injection_Tuner

''' <summary>
''' The seven map windows, each opened from the main window's menu.
''' </summary>
Public Class MapTests

    ''' <summary>
    ''' What tells one map window from another: its menu item, its page, a value typed into a cell
    ''' and what it stores, and a value out of its range.
    ''' </summary>
    Public Class Map
        Public Menu As Func(Of injbase, ToolStripMenuItem)
        Public Page As Func(Of Integer())
        Public Typed As String, Stored As Integer, Refused As String
    End Class

    Public Shared ReadOnly Maps As New Dictionary(Of String, Map) From {
        {"primary fuel", New Map With {.Menu = Function(m) m.MenuFuel1, .Page = Function() page0, .Typed = "123", .Stored = 123, .Refused = "300"}},
        {"secondary fuel", New Map With {.Menu = Function(m) m.MenuFuel2, .Page = Function() page7, .Typed = "123", .Stored = 123, .Refused = "300"}},
        {"primary ignition", New Map With {.Menu = Function(m) m.MenuSpark1, .Page = Function() page1, .Typed = "33", .Stored = 33, .Refused = "60"}},
        {"secondary ignition", New Map With {.Menu = Function(m) m.MenuSpark2, .Page = Function() page6, .Typed = "33", .Stored = 33, .Refused = "60"}},
        {"injection timing", New Map With {.Menu = Function(m) m.MenuInjTiming, .Page = Function() page2, .Typed = "100", .Stored = 50, .Refused = "400"}},
        {"pwm", New Map With {.Menu = Function(m) m.MenuPwm, .Page = Function() page4, .Typed = "12.5", .Stored = 25, .Refused = "150"}},
        {"afr target", New Map With {.Menu = Function(m) m.MenuAfr, .Page = Function() page8, .Typed = "14.7", .Stored = 120, .Refused = "25"}}}

    Public Shared ReadOnly Names As New TheoryData(Of String)(Maps.Keys)

    ''' <summary>
    ''' Opens the map from a clean state: zero pages, ascending axes, the key cell at the corner.
    ''' </summary>
    Friend Shared Function OpenMap(ByVal name As String) As Form
        For Each page In {page0, page1, page2, page4, page6, page7, page8} : Array.Clear(page, 0, 256) : Next
        page5(71) = 0 : page5(29) = 0 : page5(84) = 0
        For n = 0 To 13 : page5(2 + n) = 20 + n * 15 : Next
        For n = 0 To 17 : page5(141 + n) = 10 + n * 8 : Next
        keysitex = 0 : keysitey = 0 : rpmbin = 0 : loadbin = 0
        Dim main = Program()
        Run(Sub()
                For Each child In main.MdiChildren : child.Close() : Next
                Maps(name).Menu(main).PerformClick()
            End Sub)
        Return main.ActiveMdiChild
    End Function

    ''' <summary>
    ''' The grid's 252 cells in page order.
    ''' </summary>
    Friend Shared Function Cells(ByVal window As Form) As sites()
        Return window.Controls.Find("GroupBox1", True).Single().Controls.OfType(Of sites).OrderBy(Function(c) CInt(c.Tag)).ToArray()
    End Function

    Friend Shared Sub Enter(ByVal window As Form, ByVal cell As Integer, ByVal text As String)
        Run(Sub() Cells(window)(cell).Text = text)
        Press(window, Keys.Enter)
    End Sub

    ''' <summary>
    ''' Drags from the first cell across the second; the map then opens its adjust dialog. Run it
    ''' in one call to the window thread, so that no pointer event of the display falls between.
    ''' </summary>
    Friend Shared Sub Drag(ByVal grid() As sites)
        Raise(grid(0), "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Raise(grid(0), "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 50, 5, 0))
        Raise(grid(0), "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 50, 5, 0))
    End Sub

    ''' <summary>
    ''' Chooses Set, Add or Subtract in the adjust dialog, gives the value and presses Apply.
    ''' </summary>
    Friend Shared Sub Apply(ByVal dialog As mapadjust, ByVal choice As RadioButton, ByVal value As Decimal)
        Run(Sub()
                choice.Checked = True
                dialog.NumericUpDown1.Value = value
                dialog.Button1.PerformClick()
            End Sub)
    End Sub

    <Theory>
    <InlineData("primary fuel")>
    <InlineData("secondary fuel")>
    Public Sub FuelViewsShowThePageIncrementallyInMsAndAsDuty(ByVal name As String)
        Dim window = OpenMap(name)
        Maps(name).Page()(19) = 100
        Dim view = Box(Of ComboBox)(window, "ComboBox1")
        Dim shown As New List(Of String)
        Run(Sub()
                For Each index In {1, 2, 0}
                    view.SelectedIndex = index
                    shown.Add(Cells(window)(19).Text)
                Next
            End Sub)
        ' 100 counts of 0.064 ms is 6.40 ms; at speed site 18 (column 1) the duty is 6.4 * 0.0833 * 18.
        Assert.Equal({"6.40", "10", "100"}, shown)
        ' Saving in the duty view keeps the page, though the duty shown is rounded to whole percent.
        Run(Sub() view.SelectedIndex = 2)
        Raise(window, "OnKeyPress", New KeyPressEventArgs("s"c))
        Assert.Equal(100, Maps(name).Page()(19))
        ' A time past 255 counts is refused on save, and the cell shows the largest in ms.
        Run(Sub()
                view.SelectedIndex = 1
                Drag(Cells(window))
            End Sub)
        Dim dialog = Program().MdiChildren.OfType(Of mapadjust).Single()
        Apply(dialog, dialog.RadioButton1, 255)
        Assert.Equal({"Check value..."}, Answering(Sub() Raise(window, "OnKeyPress", New KeyPressEventArgs("s"c))))
        Assert.Equal(255, Maps(name).Page()(0))
        Assert.Equal("16.32", Cells(window)(0).Text)
        Run(Sub() dialog.Close())
    End Sub

    <Theory>
    <MemberData(NameOf(Names))>
    Public Sub EnterTakesTheTypedValueAndRefusesOneOutOfRange(ByVal name As String)
        Dim window = OpenMap(name)
        Enter(window, 0, Maps(name).Typed)
        Assert.Equal(Maps(name).Stored, Maps(name).Page()(0))
        Dim captions = Answering(Sub() Enter(window, 0, Maps(name).Refused))
        Assert.Equal({"Check value..."}, captions)
        Assert.Equal(Maps(name).Stored, Maps(name).Page()(0))
    End Sub

    <Theory>
    <MemberData(NameOf(Names))>
    Public Sub ArrowsMoveTheKeyCellAndPageKeysStepIt(ByVal name As String)
        Dim window = OpenMap(name)
        Press(window, Keys.Right)
        Press(window, Keys.Up)
        Assert.Equal({1, 1}, {keysitex, keysitey})
        Press(window, Keys.PageUp)
        Wait(300)
        Assert.True(Maps(name).Page()(19) > 0)
        ' A step made while the one before is still going out to the ECU is sent after it.
        Dim link = GetType(injbase).GetField("link", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Program())
        Threading.Monitor.Enter(link)
        Press(window, Keys.PageUp)
        Wait(100)
        Press(window, Keys.PageUp)
        Threading.Monitor.Exit(link)
        Wait(300)
        Dim sent = Maps(name).Page()(19)
        Press(window, Keys.Enter)
        Assert.Equal(Maps(name).Page()(19), sent)
        ' A blank cell stops a step's send, and the steps after it is filled go out again.
        Dim kept = Cells(window)(0).Text
        Run(Sub() Cells(window)(0).Text = "")
        Press(window, Keys.PageDown)
        Wait(300)
        Run(Sub() Cells(window)(0).Text = kept)
        Press(window, Keys.PageDown)
        Press(window, Keys.PageDown)
        Wait(300)
        Assert.Equal(0, Maps(name).Page()(19))
        ' With Trace ECU on, the focus leaves another cell for the key cell at the live site.
        Run(Sub()
                Cells(window)(0).Focus()
                rpmbin = 1 : loadbin = 1
                Box(Of CheckBox)(window, "CheckBox1").Checked = True
            End Sub)
        Wait(200)
        Run(Sub() Box(Of CheckBox)(window, "CheckBox1").Checked = False)
        Assert.True(Cells(window)(19).Focused)
        Press(window, Keys.Left)
        Press(window, Keys.Down)
        Assert.Equal({0, 0}, {keysitex, keysitey})
    End Sub

    <Theory>
    <MemberData(NameOf(Names))>
    Public Sub DragSelectionIsAdjustedThroughItsDialog(ByVal name As String)
        Dim window = OpenMap(name)
        Dim grid = Cells(window)
        Run(Sub() Drag(grid))
        Dim dialog = Program().MdiChildren.OfType(Of mapadjust).Single()
        Apply(dialog, dialog.RadioButton1, CDec(Maps(name).Typed))
        Assert.Equal({Maps(name).Stored, Maps(name).Stored, 0}, Maps(name).Page().Take(3).ToArray())
        Assert.Equal(Maps(name).Typed, grid(1).Text)
        ' Enter keeps the selection for the next adjustment; a blank cell is refused, not a crash.
        Press(window, Keys.Enter)
        Assert.Equal(Color.Yellow, grid(1).BackColor)
        Run(Sub() grid(1).Text = "")
        Assert.Equal({"Check value..."}, Answering(Sub() Apply(dialog, dialog.RadioButton2, 0D)))
        Run(Sub() grid(1).Text = Maps(name).Typed)
        If name = "afr target" Then
            ' Add and Subtract take an amount, not a ratio: 14.7 + 0.5, then - 0.3.
            Apply(dialog, dialog.RadioButton2, 0.5D)
            Assert.Equal("15.2", grid(1).Text)
            Assert.Equal(CInt((15.2 - 10) / 0.0392), page8(1))
            Apply(dialog, dialog.RadioButton3, 0.3D)
            Assert.Equal("14.9", grid(1).Text)
        End If
        Run(Sub() dialog.Close())
        Assert.NotEqual(Color.Yellow, grid(1).BackColor)
    End Sub

    <Theory>
    <MemberData(NameOf(Names))>
    Public Sub View3dRedrawsAfterAChangeAndForwardsKeys(ByVal name As String)
        Dim window = OpenMap(name)
        Run(Sub() Box(Of Button)(window, "Button1").PerformClick())
        Dim view = Program().MdiChildren.OfType(Of map3d).Single()
        Dim picture = Box(Of PictureBox)(view, "PictureBox1")
        Dim before As Image = picture.Image
        Enter(window, 0, Maps(name).Typed)
        Assert.NotSame(before, picture.Image)
        Press(view, Keys.Right)
        Assert.Equal(1, keysitex)
        Run(Sub() view.Close())
        Run(Sub() Box(Of Button)(window, "Button1").PerformClick())
        Assert.NotSame(view, Program().MdiChildren.OfType(Of map3d).Single())
    End Sub

    <Fact>
    Public Sub SavedLoadSitesShowOnAnOpenMapsAxis()
        Dim window = OpenMap("primary fuel")
        Dim sites = Open(Of loadsites)(Program().MenuLoadSites)
        Run(Sub()
                For n = 1 To 14 : Box(Of TextBox)(sites, "TextBox" & n).Text = CStr(n * 7) : Next
                sites.Button1.PerformClick()
            End Sub)
        ' The map's bottom load label, TextBox14, is page5(2): 7 kPa.
        Assert.Equal("7", Box(Of TextBox)(window, "TextBox14").Text)
        Assert.Equal("98", Box(Of TextBox)(window, "TextBox1").Text)
    End Sub

    <Fact>
    Public Sub PwmSubtractFloorsAtZero()
        Dim window = OpenMap("pwm")
        Enter(window, 0, "0.5")
        Dim grid = Cells(window)
        Run(Sub()
                Drag(grid)
                Dim dialog = Program().MdiChildren.OfType(Of mapadjust).Single()
                dialog.RadioButton3.Checked = True
                dialog.NumericUpDown1.Value = 1
                dialog.Button1.PerformClick()
                dialog.Close()
            End Sub)
        Assert.Equal("0", grid(0).Text)
        Assert.Equal(0, page4(0))
    End Sub

End Class
