Imports Injection_Tuner

''' <summary>
''' Three slips that gave wrong results: the lock box on reopening, PWM subtract below zero, and a
''' second log appended to the first in the CSV export.
''' </summary>
Public Class SlipTests

    <Fact>
    Public Sub StaticTimingReopensWithTheLockItSaved()
        Dim window = Open(Of cranksensorsetup)(Program().MenuStaticTiming)
        Run(Sub()
                window.CheckBox2.Checked = True
                window.Button1.PerformClick()
                window.Close()
            End Sub)
        window = Open(Of cranksensorsetup)(Program().MenuStaticTiming)
        Assert.True(window.CheckBox2.Checked)
        Run(Sub() window.Close())
    End Sub

    <Fact>
    Public Sub PwmSubtractFloorsAtZero()
        Dim window = MapTests.OpenMap("pwm")
        MapTests.Enter(window, 0, "0.5")
        Dim grid = MapTests.Cells(window)
        Run(Sub()
                MapTests.Drag(grid)
                Dim dialog = Program().MdiChildren.OfType(Of mapadjust).Single()
                dialog.RadioButton3.Checked = True
                dialog.NumericUpDown1.Value = 1
                dialog.Button1.PerformClick()
                dialog.Close()
            End Sub)
        Assert.Equal("0", grid(0).Text)
        Assert.Equal(0, page4(0))
    End Sub

    <Fact>
    Public Sub EachBrowseExportsOnlyItsOwnLog()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "tuner-slips")
        IO.Directory.CreateDirectory(folder)
        Dim flags = {"1"}.Concat(Enumerable.Repeat("0", 23))
        Dim first = IO.Path.Combine(folder, "first.log"), second = IO.Path.Combine(folder, "second.log"), csv = IO.Path.Combine(folder, "b.csv")
        IO.File.WriteAllLines(first, {"Dralatec Log File - Injection"}.Concat(flags).Concat({"0 10", "1 11"}))
        IO.File.WriteAllLines(second, {"Dralatec Log File - Injection"}.Concat(flags).Concat({"0 20"}))
        IO.File.Delete(csv)
        Dim window = Open(Of excel)(Program().MenuExcel)
        Answering(Sub() window.Button1.PerformClick(), ChooseFile(first))
        Answering(Sub() window.Button1.PerformClick(), ChooseFile(second))
        Answering(Sub() window.Button2.PerformClick(), ChooseFile(csv))
        Assert.Equal({"0", "1000"}, IO.File.ReadAllLines(csv).Skip(1).Single().Split(","c).Take(2).ToArray())
        Run(Sub() window.Close())
    End Sub

End Class
