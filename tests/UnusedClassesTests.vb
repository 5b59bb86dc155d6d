Imports Injection_Tuner

''' <summary>
''' The public classes nothing in the program calls: the line graphs and the text-box row.
''' </summary>
Public Class UnusedClassesTests

    ''' <summary>
    ''' Each of the four graph types runs this same body and must draw the same line.
    ''' </summary>
    <Theory>
    <InlineData(GetType(LineGraph))>
    <InlineData(GetType(LineGraph2))>
    <InlineData(GetType(LineGraph3))>
    <InlineData(GetType(LineGraph4))>
    Public Sub LineGraphPlotsItsPoints(ByVal kind As Type)
        ' Declaring graph As Object makes every member call late-bound, so one body can drive four
        ' types that share no interface.
        Dim graph As Object = Activator.CreateInstance(kind)
        graph.XAxis = New ArrayList From {0, 10}
        graph.YAxis = New ArrayList From {0, 50}
        graph.mult = 1
        graph.InitializeGraph()
        graph.CreateGraph(Color.Red)
        Dim picture As Bitmap = graph.GetGraph()
        ' From (10, 105) to (110, 55): the middle of the line is at (60, 80).
        Assert.Equal(Color.Red.ToArgb(), picture.GetPixel(60, 80).ToArgb())
        ' The point 20 pixels below the line's middle must stay unpainted, so a graph that fills
        ' the area instead of drawing a line fails.
        Assert.NotEqual(Color.Red.ToArgb(), picture.GetPixel(60, 100).ToArgb())
    End Sub

    <Fact>
    Public Sub TextBoxRowAddsAndRemovesBoxesOnItsHost()
        Using host As New Form
            Dim row As New fuel1sites(host)
            ' The row begins with one box on the host, so fifteen adds make sixteen.
            For n = 2 To 16 : row.AddNewButton() : Next
            Assert.Equal(16, host.Controls.Count)
            Assert.Equal(292, row(15).Top)
            Assert.Equal(116 + 42, row(1).Left)
            ' The last box is kept so the test can check that Remove takes it off the host, not
            ' only out of the row.
            Dim last = row(15)
            row.Remove()
            Assert.Equal(15, row.Count)
            Assert.False(host.Controls.Contains(last))
        End Using
    End Sub

End Class
