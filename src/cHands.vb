Imports System.Drawing.Drawing2D

''' <summary>
''' A hand of the realtime dials: an upright outline about the dial's centre, drawn turned to the
''' angle the readings give. Angles run clockwise from 135 at the bottom of the scale (about 7:30)
''' to 405 at its top (about 4:30); 270 leaves the hand upright.
''' </summary>
Public Class cHands

    ''' <summary>
    ''' The form adds the outline of the upright hand to this.
    ''' </summary>
    Public Path As New GraphicsPath
    ''' <summary>
    ''' True fills the hand; False draws only its outline.
    ''' </summary>
    Public filled As Boolean

    Private turn As Single
    Private pivot As PointF

    ''' <summary>
    ''' Sets the hand's turn about center; it does not add to the last one.
    ''' </summary>
    Public Sub setAngle(ByVal angle As Single, ByVal center As PointF)
        turn = angle - 270
        pivot = center
    End Sub

    Public Sub draw(ByVal g As Graphics)
        Using turned As GraphicsPath = CType(Path.Clone(), GraphicsPath), rotation As New Matrix
            rotation.RotateAt(turn, pivot)
            turned.Transform(rotation)
            If filled Then
                g.FillPath(Brushes.Red, turned)
            Else
                g.DrawPath(Pens.Red, turned)
            End If
        End Using
    End Sub

End Class
