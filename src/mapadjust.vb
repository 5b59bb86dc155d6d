''' <summary>
''' The dialog the map windows open when the user drags across cells: it sets, adds or subtracts
''' a value on the selected cells each time Apply is pressed, until it is closed.
''' </summary>
Public Class mapadjust

    ''' <summary>
    ''' Raised from Dispose, so the map clears its selection.
    ''' </summary>
    Public Event closedform()
    ''' <summary>
    ''' func 0 sets, 1 adds and 2 subtracts val; the map does the arithmetic and clamping.
    ''' </summary>
    Public Event changeval(ByVal func As Integer, ByVal val As Decimal)
    ' The map's range, which Set picks from; Add and Subtract pick an amount up to its width.
    Private setminimum, setmaximum As Decimal

    ''' <summary>
    ''' Sets the range and step of the value the user may pick, those of the map's cells.
    ''' </summary>
    Public Sub New(ByVal minimum As Decimal, ByVal maximum As Decimal, ByVal stepsize As Decimal, ByVal places As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        NumericUpDown1.DecimalPlaces = places
        NumericUpDown1.Increment = stepsize
        NumericUpDown1.Minimum = minimum
        NumericUpDown1.Maximum = maximum
        setminimum = minimum : setmaximum = maximum
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            NumericUpDown1.Maximum = setmaximum : NumericUpDown1.Minimum = setminimum
        Else
            NumericUpDown1.Minimum = 0 : NumericUpDown1.Maximum = setmaximum - setminimum
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim func As Integer = 0
        If RadioButton2.Checked Then func = 1
        If RadioButton3.Checked Then func = 2
        ' A typed value between steps is taken to the step below it.
        Dim val As Decimal = NumericUpDown1.Minimum + Math.Floor((NumericUpDown1.Value - NumericUpDown1.Minimum) / NumericUpDown1.Increment) * NumericUpDown1.Increment
        RaiseEvent changeval(func, val)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Close()
    End Sub

End Class

''' <summary>
''' For the fuel maps: 0 to 255.
''' </summary>
Public Class mapadjust1
    Inherits mapadjust
    Public Sub New()
        MyBase.New(0, 255, 1, 0)
    End Sub
End Class

''' <summary>
''' For the primary ignition map: 0 to 49 degrees.
''' </summary>
Public Class mapadjusts1
    Inherits mapadjust
    Public Sub New()
        MyBase.New(0, 49, 1, 0)
    End Sub
End Class

''' <summary>
''' For the secondary ignition map: 0 to 49 degrees.
''' </summary>
Public Class mapadjusts2
    Inherits mapadjust
    Public Sub New()
        MyBase.New(0, 49, 1, 0)
    End Sub
End Class

''' <summary>
''' For the injection timing map: 0 to 358 degrees in steps of 2.
''' </summary>
Public Class mapadjustinjtim
    Inherits mapadjust
    Public Sub New()
        MyBase.New(0, 358, 2, 0)
    End Sub
End Class

''' <summary>
''' For the PWM map: 0 to 100 % in steps of 0.5.
''' </summary>
Public Class mapadjustpwm
    Inherits mapadjust
    Public Sub New()
        MyBase.New(0, 100, 0.5D, 1)
    End Sub
End Class

''' <summary>
''' For the AFR target map: 10.0 to 19.9 in steps of 0.1.
''' </summary>
Public Class mapadjustAFR
    Inherits mapadjust
    Public Sub New()
        MyBase.New(10, 19.9D, 0.1D, 1)
    End Sub
End Class
