Imports System.Drawing.Imaging

''' <summary>
''' A picture box that draws its Image turned by Rotation degrees about its centre, in the sense
''' Direction gives. With ShowThrough, TransparentColor in the picture lets the background show.
''' </summary>
Public Class RImage
    Inherits System.Windows.Forms.PictureBox

    Public Enum DirectionEnum
        Clockwise
        Counter_Clockwise
    End Enum

    Private degrees As Integer
    Private sense As DirectionEnum = DirectionEnum.Clockwise
    Private through As Boolean
    Private clear As Color = Color.Transparent

    ''' <summary>
    ''' Whole degrees, kept within 0 to 359: 360 turns to 0 and -3 to 357.
    ''' </summary>
    Public Property Rotation() As Integer
        Get
            Return degrees
        End Get
        Set(ByVal Value As Integer)
            degrees = ((Value Mod 360) + 360) Mod 360
            Invalidate()
        End Set
    End Property

    Public Property Direction() As DirectionEnum
        Get
            Return sense
        End Get
        Set(ByVal Value As DirectionEnum)
            sense = Value
            Invalidate()
        End Set
    End Property

    Public Property ShowThrough() As Boolean
        Get
            Return through
        End Get
        Set(ByVal Value As Boolean)
            through = Value
            Invalidate()
        End Set
    End Property

    Public Property TransparentColor() As Color
        Get
            Return clear
        End Get
        Set(ByVal Value As Color)
            clear = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Draws the picture turned; the rotation is kept apart from the Image, so a new Image keeps it.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
        If Image Is Nothing Then Return
        Dim g As Graphics = pe.Graphics
        g.TranslateTransform(Width / 2.0F, Height / 2.0F)
        If sense = DirectionEnum.Clockwise Then g.RotateTransform(degrees) Else g.RotateTransform(-degrees)
        Dim place As New Rectangle(-Image.Width \ 2, -Image.Height \ 2, Image.Width, Image.Height)
        If through Then
            Using attributes As New ImageAttributes
                attributes.SetColorKey(clear, clear)
                g.DrawImage(Image, place, 0, 0, Image.Width, Image.Height, GraphicsUnit.Pixel, attributes)
            End Using
        Else
            g.DrawImage(Image, place)
        End If
        g.ResetTransform()
    End Sub

End Class
