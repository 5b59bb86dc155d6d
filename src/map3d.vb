''' <summary>
''' The 3D view the map windows share: their 252 values (18 speed columns by 14 load rows, cell =
''' row * 18 + column) drawn as a wireframe surface, with the key cell marked.
''' </summary>
Public Class map3d

    ''' <summary>
    ''' Raised from Dispose, so the map can open the view again.
    ''' </summary>
    Public Event closedform()
    ''' <summary>
    ''' Keys pressed here are passed to the map, which edits as if they were pressed in its grid.
    ''' </summary>
    Public Event keypressed(ByVal sender As Object, ByVal e As KeyEventArgs)

    ''' <summary>
    ''' The largest value a cell of this map holds; the surface is scaled so that it stands 200 px
    ''' tall.
    ''' </summary>
    Protected highest As Integer = 255

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The page this view draws.
    ''' </summary>
    Protected Overridable Function values() As Integer()
        Return page0
    End Function

    Private Sub map3d_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        drawgraph()
    End Sub

    Private Sub map3d_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        RaiseEvent keypressed(sender, e)
    End Sub

    ''' <summary>
    ''' The screen point of a cell: columns run right, rows run back and to the right, and the value
    ''' lifts the point.
    ''' </summary>
    Private Function corner(ByVal column As Integer, ByVal row As Integer, ByVal value As Integer) As Point
        Return New Point(70 + column * 24 + row * 14, 400 - row * 12 - CInt(value * 200 / highest))
    End Function

    ''' <summary>
    ''' Redraws the surface after the values change.
    ''' </summary>
    Public Sub update3d()
        drawgraph()
    End Sub

    ''' <summary>
    ''' Draws the axes from page5's speed and load sites, then the surface and the key cell.
    ''' </summary>
    Public Sub drawgraph()
        Dim page() As Integer = values()
        Dim picture As New Bitmap(PictureBox1.Width, PictureBox1.Height)
        Using g As Graphics = Graphics.FromImage(picture)
            g.Clear(Color.White)
            Dim column, row As Integer
            For column = 0 To 17 Step 3
                g.DrawString(CStr(page5(141 + column) * 50), Font, Brushes.Black, corner(column, 0, 0).X - 10, 410)
            Next
            For row = 0 To 13 Step 3
                g.DrawString(CStr(page5(2 + row)), Font, Brushes.Black, corner(0, row, 0).X - 40, corner(0, row, 0).Y - 6)
            Next
            For row = 0 To 13
                For column = 0 To 17
                    Dim here As Point = corner(column, row, page(row * 18 + column))
                    If column < 17 Then g.DrawLine(Pens.Blue, here, corner(column + 1, row, page(row * 18 + column + 1)))
                    If row < 13 Then g.DrawLine(Pens.Green, here, corner(column, row + 1, page((row + 1) * 18 + column)))
                Next
            Next
            Dim key As Point = corner(keysitex, keysitey, page(keysitey * 18 + keysitex))
            g.FillEllipse(Brushes.Red, key.X - 4, key.Y - 4, 8, 8)
        End Using
        Dim old As Image = PictureBox1.Image
        PictureBox1.Image = picture
        If old IsNot Nothing Then old.Dispose()
    End Sub

End Class

''' <summary>
''' The primary fuel map, page0.
''' </summary>
Public Class Fuel13d
    Inherits map3d
    Public Sub New()
        Text = "Primary fuel map 3D"
    End Sub
End Class

''' <summary>
''' The secondary fuel map, page7.
''' </summary>
Public Class Fuel23d
    Inherits map3d
    Public Sub New()
        Text = "Secondary fuel map 3D"
    End Sub
    Protected Overrides Function values() As Integer()
        Return page7
    End Function
End Class

''' <summary>
''' The primary ignition map, page1, 0 to 49 degrees.
''' </summary>
Public Class spark13d
    Inherits map3d
    Public Sub New()
        Text = "Primary ignition map 3D"
        highest = 49
    End Sub
    Protected Overrides Function values() As Integer()
        Return page1
    End Function
End Class

''' <summary>
''' The secondary ignition map, page6, 0 to 49 degrees.
''' </summary>
Public Class spark23d
    Inherits map3d
    Public Sub New()
        Text = "Secondary ignition map 3D"
        highest = 49
    End Sub
    Protected Overrides Function values() As Integer()
        Return page6
    End Function
End Class

''' <summary>
''' The injection timing map, page2, held in 2-degree steps up to 358 degrees.
''' </summary>
Public Class injtiming3d
    Inherits map3d
    Public Sub New()
        Text = "Injection timing map 3D"
        highest = 179
    End Sub
    Protected Overrides Function values() As Integer()
        Return page2
    End Function
End Class

''' <summary>
''' The PWM map, page4, held in 0.5 % steps up to 100 %.
''' </summary>
Public Class pwmmap3d
    Inherits map3d
    Public Sub New()
        Text = "PWM map 3D"
        highest = 200
    End Sub
    Protected Overrides Function values() As Integer()
        Return page4
    End Function
End Class

''' <summary>
''' The target AFR map, page8.
''' </summary>
Public Class targetafr3d
    Inherits map3d
    Public Sub New()
        Text = "AFR target map 3D"
    End Sub
    Protected Overrides Function values() As Integer()
        Return page8
    End Function
End Class
