' Lets the user set the crank wheel picture, the timing angle and two further settings held in the
' shared page5 array, using one of four layouts chosen from characters of numcyls: MX5-A, an "i"
' at position 8, a "1" at position 8, or any other value. Load decodes page5 into the controls and
' picks a picture for RImage1. Changes to angle and CheckBox1 then turn or swap that picture.
' Button1 encodes the controls back into page5 and raises burn. renixmode, set only in Load,
' carries the layout to the later handlers.
Imports System.IO
Public Class cranksensorsetup

    ''' <summary>
    ''' Text of the executable path up to and including its last directory separator, so pictures
    ''' are read from the images folder beside the program.
    ''' </summary>
    Dim path As String = Mid(Application.ExecutablePath, 1, InStrRev(Application.ExecutablePath, IO.Path.DirectorySeparatorChar))

    ''' <summary>
    ''' True only when Load took the "i" branch; the angle handler and Button1 use it for the +/-20
    ''' offset and the reversed rotation.
    ''' </summary>
    Dim renixmode As Boolean = False
    ''' <summary>
    ''' Raised only by Button1, after page5 already holds the new values.
    ''' </summary>
    Public Event burn()
    Public Event closedform()

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    ''' <summary>
    ''' Any exception, including a missing picture file in FromFile, ends the load at that step and
    ''' leaves the later controls at their designer values.
    ''' </summary>
    Private Sub cranksensorsetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' This test comes before the "i" test; position 8 is "-" here, so both can't match.
            ' CheckBox1 is cleared before the picture loads, so any picture its CheckedChanged
            ' handler loads is replaced.
            If numcyls(5) = "M" And numcyls(6) = "X" And numcyls(7) = "5" And numcyls(8) = "-" And numcyls(9) = "A" Then
                CheckBox1.Enabled = False
                CheckBox1.Checked = False
                RImage1.Image = System.Drawing.Image.FromFile(path & "/images/mx5-a.gif")
                RImage1.Direction = RImage.DirectionEnum.Clockwise
                angle.Maximum = 10
                angle.Minimum = -10
                ' page5(1) holds the correction plus 10: a stored 13 shows +3, and a stored 25
                ' would give +15 and is held to +10.
                If page5(1) - 10 > 10 Then
                    angle.Value = 10
                ElseIf page5(1) - 10 < -10 Then
                    angle.Value = -10
                Else
                    angle.Value = page5(1) - 10
                End If
                Label1.Text = "Static timing correction (+/- 10 degrees):"

            ElseIf numcyls(8) = "i" Then
                renixmode = True
                RImage1.Image = System.Drawing.Image.FromFile(path & "/images/wheel44-2-2.gif")
                RImage1.Direction = RImage.DirectionEnum.Clockwise
                CheckBox1.Checked = False
                CheckBox1.Enabled = False
                angle.Maximum = 20
                angle.Minimum = -20
                ' Here the offset is 20: a stored 0 shows -20 and a stored 40 shows +20.
                If page5(1) - 20 > 20 Then
                    angle.Value = 20
                ElseIf page5(1) - 20 < -20 Then
                    angle.Value = -20
                Else
                    angle.Value = page5(1) - 20
                End If
                Label1.Text = "Static timing correction (+/- 20 degrees):"
            ElseIf numcyls(8) = "1" Then
                ' A page5(30) of 0 means the clockwise picture with CheckBox1 clear; any other
                ' value gives the counter-clockwise picture with the box checked.
                If page5(30) = 0 Then
                    RImage1.Image = System.Drawing.Image.FromFile(path & "/images/wheel36cw.gif")
                    RImage1.Direction = RImage.DirectionEnum.Clockwise
                    CheckBox1.Checked = False
                Else
                    RImage1.Image = System.Drawing.Image.FromFile(path & "/images/wheel36ccw.gif")
                    RImage1.Direction = RImage.DirectionEnum.Counter_Clockwise
                    CheckBox1.Checked = True
                End If
                ' Other wheels keep the angle in two bytes: page5(0)=1, page5(1)=44 gives 300. A
                ' stored total above 360 is held to 360, as the box takes no more.
                angle.Value = Math.Min(page5(0) * 256 + page5(1), angle.Maximum)
            Else
                If page5(30) = 0 Then
                    RImage1.Image = System.Drawing.Image.FromFile(path & "/images/wheel60cw.gif")
                    RImage1.Direction = RImage.DirectionEnum.Clockwise
                    CheckBox1.Checked = False
                Else
                    RImage1.Image = System.Drawing.Image.FromFile(path & "/images/wheel60ccw.gif")
                    RImage1.Direction = RImage.DirectionEnum.Counter_Clockwise
                    CheckBox1.Checked = True
                End If
                angle.Value = Math.Min(page5(0) * 256 + page5(1), angle.Maximum)
            End If
            If renixmode = True Then
                ' A correction of +3 turns the picture to -3.
                RImage1.Rotation = -angle.Value
            ElseIf numcyls(5) = "M" And numcyls(6) = "X" And numcyls(7) = "5" And numcyls(8) = "-" And numcyls(9) = "A" Then
                RImage1.Rotation = -angle.Value
            Else
                ' Other wheels turn the picture by the angle itself.
                RImage1.Rotation = angle.Value
            End If
            ' Only a stored 1 checks CheckBox2.
            If page5(72) = 1 Then
                CheckBox2.Checked = True
            Else
                CheckBox2.Checked = False
            End If
            NumericUpDown1.Text = page5(73)
            'Catch in case user chooses not to load tune data
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Turns the picture 10 degrees per tick. Each time a tick finds the rotation at exactly 350,
    ''' it still turns and also flips the direction and ShowThrough.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If RImage1.Rotation = 350 Then
            RImage1.Rotation += 10
            If RImage1.Direction = RImage.DirectionEnum.Clockwise Then
                RImage1.Direction = RImage.DirectionEnum.Counter_Clockwise
                RImage1.ShowThrough = True
            Else
                RImage1.Direction = RImage.DirectionEnum.Clockwise
                RImage1.ShowThrough = False
            End If
        Else
            RImage1.Rotation += 10
        End If
    End Sub

    Private Sub angle_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles angle.ValueChanged
        ' The MX5-A and "i" layouts turn the picture opposite to the correction.
        If numcyls(5) = "M" And numcyls(6) = "X" And numcyls(7) = "5" And numcyls(8) = "-" And numcyls(9) = "A" Then
            RImage1.Rotation = -angle.Value
        ElseIf renixmode = True Then
            RImage1.Rotation = -angle.Value
        Else
            ' For other wheels the value wraps: 360 becomes 0 and -1 becomes 359. Setting
            ' angle.Value raises this handler again, and that second pass turns the picture.
            If angle.Value > 359.9 Then
                angle.Value = 0
            ElseIf angle.Value < 0 Then
                angle.Value = 359
            Else
                RImage1.Rotation = angle.Value
            End If
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Dim shown As Image = RImage1.Image
        ' In the "i" layout the same wheelrenix picture is shown whichever way the box is set.
        If numcyls(8) = "i" Then
            RImage1.Image = System.Drawing.Image.FromFile(path & "/images/wheelrenix.gif")
            RImage1.Direction = RImage.DirectionEnum.Clockwise
        ElseIf numcyls(8) = "1" Then
            If CheckBox1.Checked = True Then
                RImage1.Image = System.Drawing.Image.FromFile(path & "/images/wheel36ccw.gif")
                RImage1.Direction = RImage.DirectionEnum.Counter_Clockwise
            Else
                RImage1.Image = System.Drawing.Image.FromFile(path & "/images/wheel36cw.gif")
                RImage1.Direction = RImage.DirectionEnum.Clockwise
            End If
        Else
            If CheckBox1.Checked = True Then
                RImage1.Image = System.Drawing.Image.FromFile(path & "/images/wheel60ccw.gif")
                RImage1.Direction = RImage.DirectionEnum.Counter_Clockwise
            Else
                RImage1.Image = System.Drawing.Image.FromFile(path & "/images/wheel60cw.gif")
                RImage1.Direction = RImage.DirectionEnum.Clockwise
            End If
        End If
        ' The picture replaced is let go at once, with its file.
        If shown IsNot Nothing Then shown.Dispose()
    End Sub

    ''' <summary>
    ''' Writes the controls back in the layout Load reads them, then raises burn.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' page5(30) uses the same 1/0 code that Load reads.
        If CheckBox1.Checked = True Then
            page5(30) = 1
        Else
            page5(30) = 0
        End If
        ' The MX5-A correction is stored plus 10 in page5(1), so -10 to +10 becomes 0 to 20. The
        ' "i" layout adds 20, giving 0 to 40.
        If numcyls(5) = "M" And numcyls(6) = "X" And numcyls(7) = "5" And numcyls(8) = "-" And numcyls(9) = "A" Then
            page5(0) = 0
            page5(1) = angle.Value + 10
        ElseIf renixmode = True Then
            page5(0) = 0
            page5(1) = angle.Value + 20
        ElseIf angle.Value > 255 Then
            page5(0) = 1
            page5(1) = angle.Value - 256
        Else
            page5(0) = 0
            page5(1) = angle.Value
        End If

        If CheckBox2.Checked = True Then
            page5(72) = 1
        Else
            page5(72) = 0
        End If
        ' page5(73) takes the text of NumericUpDown1, mirroring Load.
        page5(73) = NumericUpDown1.Text
        RaiseEvent burn()
    End Sub
End Class
