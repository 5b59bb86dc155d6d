''' <summary>
''' Four classes with the same members each draw a line chart onto a bitmap of Width by Height
''' pixels that the instance owns. A caller sets the XAxis and YAxis lists, mult and zoom, then
''' calls InitializeGraph to make a fresh bitmap with a fixed grid and two vertical axes, calls
''' CreateGraph one or more times to draw a series as joined segments, and calls GetGraph to add
''' tick marks and take the bitmap. The Graphics made in InitializeGraph is the state the later
''' calls draw through, so InitializeGraph must come first. Each instance keeps its own lists,
''' settings and bitmap, and nothing is shared between instances or classes.
''' </summary>
Public Class LineGraph
#Region " Class Member Declarations "

    ''' <summary>
    ''' Bitmap size in pixels used by InitializeGraph. With the default Height of 110, the axis
    ''' bottom at Height - 5 falls on row 105, the same row as the bottom grid line.
    ''' </summary>
    Private intWidth As Int32 = 700, intHeight As Int32 = 110
    ''' <summary>
    ''' Parallel lists of data values read by SetPixels. Each item is turned to text and parsed as
    ''' Single, so both lists must be set, be the same length and hold at least one item before
    ''' CreateGraph runs.
    ''' </summary>
    Private alXAxis As ArrayList, alYAxis As ArrayList
    Private colGraph As Color = Color.Red
    ''' <summary>
    ''' Held as Double but read and written through Single properties, so values pass through Single
    ''' precision.
    ''' </summary>
    Private dblXSlice As Double = 1.0, dblYSlice As Double = 1.0
    ''' <summary>
    ''' Drawing surface over objBitmap. InitializeGraph makes it and CreateGraph and GetGraph draw
    ''' through it; it is Nothing until the first InitializeGraph.
    ''' </summary>
    Private objGraphics As Graphics
    ''' <summary>
    ''' Image returned by GetGraph. InitializeGraph replaces it with a new one rather than clearing
    ''' it.
    ''' </summary>
    Private objBitmap As Bitmap
    Private strXAxisText As String = "Time", strYAxisText As String = "Y-Axis"
    Private strTitle As String = "Line Graph"
    Private strTitleBackColor As Color = Color.Cyan, strTitleForeColor As Color = Color.Green

#End Region
#Region " Properties "

    Public Property Width() As Int32
        Get
            Return intWidth
        End Get
        Set(ByVal Value As Int32)
            ' Only values above 200 are kept; a value of 200 or less leaves the width unchanged
            ' and raises no error.
            If Value > 200 Then
                intWidth = Value
            End If
        End Set
    End Property

    Public Property Height() As Int32
        Get
            Return intHeight
        End Get
        Set(ByVal Value As Int32)
            ' Same rule as Width, so the default of 110 cannot be set again once changed. A taller
            ' bitmap moves the bottom of the axes and of the plot down, while the grid stays at
            ' rows 5 to 105.
            If Value > 200 Then
                intHeight = Value
            End If
        End Set
    End Property

    Public Property logstart() As Int32
        Get
            Return logstarttime
        End Get
        Set(ByVal Value As Int32)
            logstarttime = Value
        End Set
    End Property

    Public Property load() As Int32
        Get
            Return logloadtype
        End Get
        Set(ByVal Value As Int32)
            logloadtype = Value
        End Set
    End Property

    ''' <summary>
    ''' Chooses the horizontal scale in PlotGraph: 0 gives 10 pixels per x unit, 1 gives 20, and any
    ''' other value gives 40.
    ''' </summary>
    Public Property zoom() As Int32
        Get
            Return zoomlevel
        End Get
        Set(ByVal Value As Int32)
            zoomlevel = Value
        End Set
    End Property

    ''' <summary>
    ''' Divisor for every y value in PlotGraph. Its field starts at 0, so it must be set to a
    ''' nonzero value before CreateGraph, or the divisions yield infinities or NaN.
    ''' </summary>
    Public Property mult() As Double
        Get
            Return ymult
        End Get
        Set(ByVal Value As Double)
            ymult = Value
        End Set
    End Property

    ''' <summary>
    ''' The list is stored by reference, so changes the caller makes to it afterwards show up in the
    ''' next CreateGraph.
    ''' </summary>
    Public Property XAxis() As ArrayList
        Get
            Return alXAxis
        End Get
        Set(ByVal Value As ArrayList)
            alXAxis = Value
        End Set
    End Property

    Public Property YAxis() As ArrayList
        Get
            Return alYAxis
        End Get
        Set(ByVal Value As ArrayList)
            alYAxis = Value
        End Set
    End Property

    Public Property GraphColor() As Color
        Get
            Return colGraph
        End Get
        Set(ByVal Value As Color)
            colGraph = Value
        End Set
    End Property

    Public Property XSlice() As Single
        Get
            Return dblXSlice
        End Get
        Set(ByVal Value As Single)
            dblXSlice = Value
        End Set
    End Property

    Public Property YSlice() As Single
        Get
            Return dblYSlice
        End Get
        Set(ByVal Value As Single)
            dblYSlice = Value
        End Set
    End Property

    Public Property XAxisText() As String
        Get
            Return strXAxisText
        End Get
        Set(ByVal Value As String)
            strXAxisText = Value
        End Set
    End Property

    Public Property YAxisText() As String
        Get
            Return strYAxisText
        End Get
        Set(ByVal Value As String)
            strYAxisText = Value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return strTitle
        End Get
        Set(ByVal Value As String)
            strTitle = Value
        End Set
    End Property

    Public Property TitleBackColor() As Color
        Get
            Return strTitleBackColor
        End Get
        Set(ByVal Value As Color)
            strTitleBackColor = Value
        End Set
    End Property

    Public Property TitleForeColor() As Color
        Get
            Return strTitleForeColor
        End Get
        Set(ByVal Value As Color)
            strTitleForeColor = Value
        End Set
    End Property

#End Region
    Dim logstarttime As Int32
    ''' <summary>
    ''' Stays 0 unless zoom is set, which selects the 10-pixel scale.
    ''' </summary>
    Dim zoomlevel As Int32
    Dim logloadtype As Int32
    ''' <summary>
    ''' Starts at 0; see mult for why it must be set before drawing.
    ''' </summary>
    Dim ymult As Double
#Region " Internal Functions "


    ''' <summary>
    ''' Starts a new chart and must run before CreateGraph and GetGraph, since both draw through
    ''' objGraphics. Each call makes a new bitmap, so a bitmap returned by an earlier GetGraph keeps
    ''' its image.
    ''' </summary>
    Public Sub InitializeGraph()

        ' Initialize our object variables
        ' The Graphics of an earlier call is let go; its bitmap may still be the caller's.
        If objGraphics IsNot Nothing Then objGraphics.Dispose()
        ' The new bitmap starts fully transparent, and only the lines drawn below give it content.
        objBitmap = New Bitmap(Width, Height)
        objGraphics = Graphics.FromImage(objBitmap)

        ' Draw Grid Lines - Light Gray
        ' Draw Vertical Lines
        For n As Integer = 110 To 610 Step 100
            ' Six lines at x = 110, 210, and so on up to 610, running from row 105 up to row 5.
            ' The last one lies under the right axis drawn afterwards.
            objGraphics.DrawLine(New Pen(New SolidBrush(Color.LightGray)), n, 105, n, 5)
        Next
        ' Draw Horizontal Lines
        For n As Integer = 5 To 105 Step 20
            ' Six lines at y = 5, 25, and so on up to 105, across x = 10 to 610. The grid box is
            ' fixed in pixels whatever Width and Height are.
            objGraphics.DrawLine(New Pen(New SolidBrush(Color.LightGray)), 10, n, 610, n)
        Next

        ' Draw the left and right axes
        objGraphics.DrawLine(New Pen(New SolidBrush(Color.Black), 2), 10, Height - 5, 10, 5)
        ' The axes are drawn after the grid so they lie on top of it; at 2 pixels wide this one
        ' covers the grid line at 610. Both axes run from row Height - 5 up to row 5.
        objGraphics.DrawLine(New Pen(New SolidBrush(Color.Black), 2), 610, Height - 5, 610, 5)
    End Sub

    ''' <summary>
    ''' Draws the current XAxis and YAxis series in the given color onto the bitmap made by
    ''' InitializeGraph. Nothing is cleared first, so calling it again with other lists and colors
    ''' layers several series on one chart. The color stays in GraphColor afterwards.
    ''' </summary>
    Public Overridable Sub CreateGraph(ByVal _GraphColor As Color)

        ' Set the color for graph
        GraphColor = _GraphColor

        ' Generate the co-ordinates and draw constituent lines
        SetPixels(objGraphics)

    End Sub

    ''' <summary>
    ''' Returns the same bitmap the object keeps drawing on, not a copy, so CreateGraph calls made
    ''' before the next InitializeGraph still change the returned image. Calling it twice draws the
    ''' same ticks over themselves.
    ''' </summary>
    Public Function GetGraph() As Bitmap
        ' Draw the Y-Axis ticks on the image
        SetYAxis(objGraphics, YSlice)
        Return objBitmap
    End Function

#End Region

#Region " Private Functions "

    ''' <summary>
    ''' Draws one segment between two data points. x is scaled by the zoom setting and offset by 10,
    ''' so x = 0 lands on the left axis. y is divided by ymult and flipped, so larger values are
    ''' drawn higher and y = 0 sits on row Height - 5. The objGraphics parameter hides the field of
    ''' the same name, and SetPixels passes in the field.
    ''' </summary>
    Private Sub PlotGraph(ByVal iXaxis As Int32, ByRef objGraphics As Graphics, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        Dim startx As Int32
        Dim endx As Int32
        If zoomlevel = 0 Then
            ' The Single result is rounded to an integer with halves going to even: x1 = 0.25
            ' gives 12.5, which is stored as 12. At this scale x = 60 reaches the right axis at
            ' 610, and values outside the Int32 range throw OverflowException.
            startx = x1 * 10 + 10
            endx = x2 * 10 + 10
        ElseIf zoomlevel = 1 Then
            ' At 20 pixels per unit, x = 30 reaches 610 and x = 0.25 gives 15.
            startx = x1 * 20 + 10
            endx = x2 * 20 + 10
        Else
            ' Any zoom other than 0 or 1, including negative values, lands here. x = 15 reaches
            ' 610, and points beyond x = 17.25 fall past the default 700-pixel width and are
            ' clipped.
            startx = x1 * 40 + 10
            endx = x2 * 40 + 10
        End If
        ' Scale the y values
        y1 /= ymult
        ' Example with the default Height of 110 and mult 2: y = 100 becomes 50 and is drawn at
        ' row 110 - 5 - 50 = 55. y = 0 sits on row 105, and any y above 210 goes past the top row.
        y2 /= ymult
        ' The pen and brush are created for each segment and disposed once that segment is drawn.
        Using brush As New SolidBrush(GraphColor), line As New Pen(brush, 1)
            ' The y expressions are Single, so the Single overload of DrawLine is used. y keeps
            ' its fraction, while x has already been rounded to whole pixels.
            objGraphics.DrawLine(line, startx, Height - 5 - y1, endx, Height - 5 - y2)
        End Using
    End Sub

    ''' <summary>
    ''' Draws eleven short ticks, one every 10 rows from row 105 up to row 5, each centred on an
    ''' axis: x 7 to 12 crosses the left axis at 10, and x 607 to 612 crosses the right axis at 610.
    ''' The rows are fixed, so with a Height above 110 the lower part of each axis gets no ticks.
    ''' </summary>
    Private Sub SetYAxis(ByRef objGraphics As Graphics, ByVal iSlices As Single)
        ' Draw Y-Axis co-ordinates
        For n As Int32 = 0 To 100 Step 10
            ' Draw Y-Axis: Left
            objGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), 7, 105 - n, 12, 105 - n)
            ' Right
            objGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), 607, 105 - n, 612, 105 - n)
        Next
    End Sub

    ''' <summary>
    ''' Walks both lists in step and draws a segment from each point to the next, so n points give n
    ''' - 1 segments. For example, XAxis 0, 1, 2 with YAxis 10, 20, 30 draws (0,10) to (1,20) and
    ''' then (1,20) to (2,30). Items are parsed from their text with Single.Parse, so the current
    ''' culture's number format applies and an item that cannot be parsed throws.
    ''' </summary>
    Private Sub SetPixels(ByRef objGraphics As Graphics)
        ' Generate all the constituent lines for the graph and plot it on the image 
        Dim lastx As Single = Single.Parse(XAxis(0).ToString)
        ' The first items are read before the count check, so an empty list throws here even when
        ' the counts match.
        Dim lasty As Single = Single.Parse(YAxis(0).ToString)

        ' Lists of different lengths draw nothing and raise no error.
        If XAxis.Count = YAxis.Count Then
            Dim n As Int32 = 0
            Dim m As Int32 = 0
            ' With equal counts the two conditions are the same test; a single point gives no
            ' segments.
            Do While n < XAxis.Count - 1 AndAlso m < YAxis.Count - 1
                ' Plot the graph constituent lines
                PlotGraph(n, objGraphics, lastx, lasty, Single.Parse(XAxis(n + 1).ToString), Single.Parse(YAxis(m + 1).ToString))
                ' The end of this segment becomes the start of the next one, which joins the
                ' segments into one line.
                lastx = Single.Parse(XAxis(n + 1).ToString)
                lasty = Single.Parse(YAxis(m + 1).ToString)
                n += 1
                m += 1
            Loop
        End If

    End Sub

#End Region
End Class
''' <summary>
''' Same members and drawing steps as LineGraph. An instance has its own bitmap, lists and settings,
''' so several charts can be built side by side without drawing over each other.
''' </summary>
Public Class LineGraph2
#Region " Class Member Declarations "

    ''' <summary>
    ''' The default 700 by 110 pixels matches the fixed grid rows and the axis bottom at row 105.
    ''' </summary>
    Private intWidth As Int32 = 700, intHeight As Int32 = 110
    ''' <summary>
    ''' Must be set, equal in length and non-empty before CreateGraph, because SetPixels reads item
    ''' 0 of each list first.
    ''' </summary>
    Private alXAxis As ArrayList, alYAxis As ArrayList
    Private colGraph As Color = Color.Red
    Private dblXSlice As Double = 1.0, dblYSlice As Double = 1.0
    Private objGraphics As Graphics
    Private objBitmap As Bitmap
    Private strXAxisText As String = "Time", strYAxisText As String = "Y-Axis"
    Private strTitle As String = "Line Graph"
    Private strTitleBackColor As Color = Color.Cyan, strTitleForeColor As Color = Color.Green

#End Region
#Region " Properties "

    Public Property Width() As Int32
        Get
            Return intWidth
        End Get
        Set(ByVal Value As Int32)
            ' Widths of 200 or less are dropped without an error.
            If Value > 200 Then
                intWidth = Value
            End If
        End Set
    End Property

    Public Property Height() As Int32
        Get
            Return intHeight
        End Get
        Set(ByVal Value As Int32)
            If Value > 200 Then
                intHeight = Value
            End If
        End Set
    End Property

    Public Property logstart() As Int32
        Get
            Return logstarttime
        End Get
        Set(ByVal Value As Int32)
            logstarttime = Value
        End Set
    End Property

    Public Property load() As Int32
        Get
            Return logloadtype
        End Get
        Set(ByVal Value As Int32)
            logloadtype = Value
        End Set
    End Property

    ''' <summary>
    ''' A value of 0 selects 10 pixels per x unit in PlotGraph, 1 selects 20, and anything else
    ''' selects 40.
    ''' </summary>
    Public Property zoom() As Int32
        Get
            Return zoomlevel
        End Get
        Set(ByVal Value As Int32)
            zoomlevel = Value
        End Set
    End Property

    ''' <summary>
    ''' Every y value is divided by this before drawing, and the backing field is 0 until it is set.
    ''' </summary>
    Public Property mult() As Double
        Get
            Return ymult
        End Get
        Set(ByVal Value As Double)
            ymult = Value
        End Set
    End Property

    Public Property XAxis() As ArrayList
        Get
            Return alXAxis
        End Get
        Set(ByVal Value As ArrayList)
            alXAxis = Value
        End Set
    End Property

    Public Property YAxis() As ArrayList
        Get
            Return alYAxis
        End Get
        Set(ByVal Value As ArrayList)
            alYAxis = Value
        End Set
    End Property

    Public Property GraphColor() As Color
        Get
            Return colGraph
        End Get
        Set(ByVal Value As Color)
            colGraph = Value
        End Set
    End Property

    Public Property XSlice() As Single
        Get
            Return dblXSlice
        End Get
        Set(ByVal Value As Single)
            dblXSlice = Value
        End Set
    End Property

    Public Property YSlice() As Single
        Get
            Return dblYSlice
        End Get
        Set(ByVal Value As Single)
            dblYSlice = Value
        End Set
    End Property

    Public Property XAxisText() As String
        Get
            Return strXAxisText
        End Get
        Set(ByVal Value As String)
            strXAxisText = Value
        End Set
    End Property

    Public Property YAxisText() As String
        Get
            Return strYAxisText
        End Get
        Set(ByVal Value As String)
            strYAxisText = Value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return strTitle
        End Get
        Set(ByVal Value As String)
            strTitle = Value
        End Set
    End Property

    Public Property TitleBackColor() As Color
        Get
            Return strTitleBackColor
        End Get
        Set(ByVal Value As Color)
            strTitleBackColor = Value
        End Set
    End Property

    Public Property TitleForeColor() As Color
        Get
            Return strTitleForeColor
        End Get
        Set(ByVal Value As Color)
            strTitleForeColor = Value
        End Set
    End Property

#End Region
    Dim logstarttime As Int32
    Dim zoomlevel As Int32
    Dim logloadtype As Int32
    Dim ymult As Double
#Region " Internal Functions "


    ''' <summary>
    ''' Must run first, since it makes the Graphics that CreateGraph and GetGraph draw through. It
    ''' creates a new bitmap each time, so earlier results keep their image.
    ''' </summary>
    Public Sub InitializeGraph()

        ' Initialize our object variables
        ' The Graphics of an earlier call is let go; its bitmap may still be the caller's.
        If objGraphics IsNot Nothing Then objGraphics.Dispose()
        objBitmap = New Bitmap(Width, Height)
        objGraphics = Graphics.FromImage(objBitmap)

        ' Draw Grid Lines - Light Gray
        ' Draw Vertical Lines
        For n As Integer = 110 To 610 Step 100
            objGraphics.DrawLine(New Pen(New SolidBrush(Color.LightGray)), n, 105, n, 5)
        Next
        ' Draw Horizontal Lines
        For n As Integer = 5 To 105 Step 20
            objGraphics.DrawLine(New Pen(New SolidBrush(Color.LightGray)), 10, n, 610, n)
        Next

        ' Draw the left and right axes
        objGraphics.DrawLine(New Pen(New SolidBrush(Color.Black), 2), 10, Height - 5, 10, 5)
        objGraphics.DrawLine(New Pen(New SolidBrush(Color.Black), 2), 610, Height - 5, 610, 5)
    End Sub

    ''' <summary>
    ''' Draws without clearing, so repeated calls layer series on one bitmap, each in the color
    ''' passed to that call.
    ''' </summary>
    Public Overridable Sub CreateGraph(ByVal _GraphColor As Color)

        ' Set the color for graph
        GraphColor = _GraphColor

        ' Generate the co-ordinates and draw constituent lines
        SetPixels(objGraphics)

    End Sub

    ''' <summary>
    ''' Returns the live bitmap, which changes if CreateGraph runs again before the next
    ''' InitializeGraph.
    ''' </summary>
    Public Function GetGraph() As Bitmap
        ' Draw the Y-Axis ticks on the image
        SetYAxis(objGraphics, YSlice)
        Return objBitmap
    End Function

#End Region

#Region " Private Functions "

    Private Sub PlotGraph(ByVal iXaxis As Int32, ByRef objGraphics As Graphics, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        Dim startx As Int32
        Dim endx As Int32
        If zoomlevel = 0 Then
            startx = x1 * 10 + 10
            endx = x2 * 10 + 10
        ElseIf zoomlevel = 1 Then
            startx = x1 * 20 + 10
            endx = x2 * 20 + 10
        Else
            ' The default branch: a zoom of 2, 5 or -1 all give 40 pixels per unit.
            startx = x1 * 40 + 10
            endx = x2 * 40 + 10
        End If
        ' Scale the y values
        y1 /= ymult
        y2 /= ymult
        Using brush As New SolidBrush(GraphColor), line As New Pen(brush, 1)
            ' y = 0 falls on row Height - 5. With Height 110 and mult 1, y = 40 is drawn at row
            ' 65.
            objGraphics.DrawLine(line, startx, Height - 5 - y1, endx, Height - 5 - y2)
        End Using
    End Sub

    Private Sub SetYAxis(ByRef objGraphics As Graphics, ByVal iSlices As Single)
        ' Draw Y-Axis co-ordinates
        For n As Int32 = 0 To 100 Step 10
            ' Draw Y-Axis: Left
            objGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), 7, 105 - n, 12, 105 - n)
            ' Right
            objGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), 607, 105 - n, 612, 105 - n)
        Next
    End Sub

    ''' <summary>
    ''' n points make n - 1 joined segments, and lists of unequal length draw nothing.
    ''' </summary>
    Private Sub SetPixels(ByRef objGraphics As Graphics)
        ' Generate all the constituent lines for the graph and plot it on the image 
        Dim lastx As Single = Single.Parse(XAxis(0).ToString)
        ' Index 0 is read before any check, so empty lists throw even when their lengths agree.
        Dim lasty As Single = Single.Parse(YAxis(0).ToString)

        If XAxis.Count = YAxis.Count Then
            Dim n As Int32 = 0
            Dim m As Int32 = 0
            Do While n < XAxis.Count - 1 AndAlso m < YAxis.Count - 1
                ' Plot the graph constituent lines
                PlotGraph(n, objGraphics, lastx, lasty, Single.Parse(XAxis(n + 1).ToString), Single.Parse(YAxis(m + 1).ToString))
                lastx = Single.Parse(XAxis(n + 1).ToString)
                lasty = Single.Parse(YAxis(m + 1).ToString)
                n += 1
                m += 1
            Loop
        End If

    End Sub

#End Region
End Class
''' <summary>
''' Another class with the same members as LineGraph and its own state. The same call order applies:
''' set the lists and mult, call InitializeGraph, then CreateGraph, then GetGraph.
''' </summary>
Public Class LineGraph3
#Region " Class Member Declarations "

    Private intWidth As Int32 = 700, intHeight As Int32 = 110
    Private alXAxis As ArrayList, alYAxis As ArrayList
    Private colGraph As Color = Color.Red
    Private dblXSlice As Double = 1.0, dblYSlice As Double = 1.0
    Private objGraphics As Graphics
    Private objBitmap As Bitmap
    Private strXAxisText As String = "Time", strYAxisText As String = "Y-Axis"
    Private strTitle As String = "Line Graph"
    Private strTitleBackColor As Color = Color.Cyan, strTitleForeColor As Color = Color.Green

#End Region
#Region " Properties "

    Public Property Width() As Int32
        Get
            Return intWidth
        End Get
        Set(ByVal Value As Int32)
            ' Only values above 200 replace the stored width.
            If Value > 200 Then
                intWidth = Value
            End If
        End Set
    End Property

    Public Property Height() As Int32
        Get
            Return intHeight
        End Get
        Set(ByVal Value As Int32)
            ' Only values above 200 replace the stored height, and the grid rows stay at 5 to 105
            ' regardless.
            If Value > 200 Then
                intHeight = Value
            End If
        End Set
    End Property

    Public Property logstart() As Int32
        Get
            Return logstarttime
        End Get
        Set(ByVal Value As Int32)
            logstarttime = Value
        End Set
    End Property

    Public Property load() As Int32
        Get
            Return logloadtype
        End Get
        Set(ByVal Value As Int32)
            logloadtype = Value
        End Set
    End Property

    Public Property zoom() As Int32
        Get
            Return zoomlevel
        End Get
        Set(ByVal Value As Int32)
            zoomlevel = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be nonzero before drawing, since PlotGraph divides each y by it.
    ''' </summary>
    Public Property mult() As Double
        Get
            Return ymult
        End Get
        Set(ByVal Value As Double)
            ymult = Value
        End Set
    End Property

    Public Property XAxis() As ArrayList
        Get
            Return alXAxis
        End Get
        Set(ByVal Value As ArrayList)
            alXAxis = Value
        End Set
    End Property

    Public Property YAxis() As ArrayList
        Get
            Return alYAxis
        End Get
        Set(ByVal Value As ArrayList)
            alYAxis = Value
        End Set
    End Property

    Public Property GraphColor() As Color
        Get
            Return colGraph
        End Get
        Set(ByVal Value As Color)
            colGraph = Value
        End Set
    End Property

    Public Property XSlice() As Single
        Get
            Return dblXSlice
        End Get
        Set(ByVal Value As Single)
            dblXSlice = Value
        End Set
    End Property

    Public Property YSlice() As Single
        Get
            Return dblYSlice
        End Get
        Set(ByVal Value As Single)
            dblYSlice = Value
        End Set
    End Property

    Public Property XAxisText() As String
        Get
            Return strXAxisText
        End Get
        Set(ByVal Value As String)
            strXAxisText = Value
        End Set
    End Property

    Public Property YAxisText() As String
        Get
            Return strYAxisText
        End Get
        Set(ByVal Value As String)
            strYAxisText = Value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return strTitle
        End Get
        Set(ByVal Value As String)
            strTitle = Value
        End Set
    End Property

    Public Property TitleBackColor() As Color
        Get
            Return strTitleBackColor
        End Get
        Set(ByVal Value As Color)
            strTitleBackColor = Value
        End Set
    End Property

    Public Property TitleForeColor() As Color
        Get
            Return strTitleForeColor
        End Get
        Set(ByVal Value As Color)
            strTitleForeColor = Value
        End Set
    End Property

#End Region
    Dim logstarttime As Int32
    Dim zoomlevel As Int32
    Dim logloadtype As Int32
    Dim ymult As Double
#Region " Internal Functions "


    ''' <summary>
    ''' Discards the previous drawing surface and starts over with a new grid, so series drawn
    ''' earlier are not carried over.
    ''' </summary>
    Public Sub InitializeGraph()

        ' Initialize our object variables
        ' The Graphics of an earlier call is let go; its bitmap may still be the caller's.
        If objGraphics IsNot Nothing Then objGraphics.Dispose()
        objBitmap = New Bitmap(Width, Height)
        objGraphics = Graphics.FromImage(objBitmap)

        ' Draw Grid Lines - Light Gray
        ' Draw Vertical Lines
        For n As Integer = 110 To 610 Step 100
            ' Vertical grid lines at x = 110 to 610 in steps of 100.
            objGraphics.DrawLine(New Pen(New SolidBrush(Color.LightGray)), n, 105, n, 5)
        Next
        ' Draw Horizontal Lines
        For n As Integer = 5 To 105 Step 20
            objGraphics.DrawLine(New Pen(New SolidBrush(Color.LightGray)), 10, n, 610, n)
        Next

        ' Draw the left and right axes
        objGraphics.DrawLine(New Pen(New SolidBrush(Color.Black), 2), 10, Height - 5, 10, 5)
        objGraphics.DrawLine(New Pen(New SolidBrush(Color.Black), 2), 610, Height - 5, 610, 5)
    End Sub

    ''' <summary>
    ''' Can be called several times between InitializeGraph and GetGraph to overlay series.
    ''' </summary>
    Public Overridable Sub CreateGraph(ByVal _GraphColor As Color)

        ' Set the color for graph
        GraphColor = _GraphColor

        ' Generate the co-ordinates and draw constituent lines
        SetPixels(objGraphics)

    End Sub

    Public Function GetGraph() As Bitmap
        ' Draw the Y-Axis ticks on the image
        SetYAxis(objGraphics, YSlice)
        Return objBitmap
    End Function

#End Region

#Region " Private Functions "

    Private Sub PlotGraph(ByVal iXaxis As Int32, ByRef objGraphics As Graphics, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        Dim startx As Int32
        Dim endx As Int32
        If zoomlevel = 0 Then
            ' Example at zoom 0: x = 3 maps to pixel 40.
            startx = x1 * 10 + 10
            endx = x2 * 10 + 10
        ElseIf zoomlevel = 1 Then
            startx = x1 * 20 + 10
            endx = x2 * 20 + 10
        Else
            startx = x1 * 40 + 10
            endx = x2 * 40 + 10
        End If
        ' Scale the y values
        y1 /= ymult
        ' A mult of 0.5 doubles the height: y = 20 is drawn 40 rows above row Height - 5.
        y2 /= ymult
        Using brush As New SolidBrush(GraphColor), line As New Pen(brush, 1)
            objGraphics.DrawLine(line, startx, Height - 5 - y1, endx, Height - 5 - y2)
        End Using
    End Sub

    Private Sub SetYAxis(ByRef objGraphics As Graphics, ByVal iSlices As Single)
        ' Draw Y-Axis co-ordinates
        For n As Int32 = 0 To 100 Step 10
            ' Draw Y-Axis: Left
            objGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), 7, 105 - n, 12, 105 - n)
            ' Right
            objGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), 607, 105 - n, 612, 105 - n)
        Next
    End Sub

    ''' <summary>
    ''' Reads the lists through the XAxis and YAxis properties, so it sees whatever lists were last
    ''' assigned.
    ''' </summary>
    Private Sub SetPixels(ByRef objGraphics As Graphics)
        ' Generate all the constituent lines for the graph and plot it on the image 
        Dim lastx As Single = Single.Parse(XAxis(0).ToString)
        Dim lasty As Single = Single.Parse(YAxis(0).ToString)

        If XAxis.Count = YAxis.Count Then
            Dim n As Int32 = 0
            Dim m As Int32 = 0
            Do While n < XAxis.Count - 1 AndAlso m < YAxis.Count - 1
                ' Plot the graph constituent lines
                PlotGraph(n, objGraphics, lastx, lasty, Single.Parse(XAxis(n + 1).ToString), Single.Parse(YAxis(m + 1).ToString))
                lastx = Single.Parse(XAxis(n + 1).ToString)
                lasty = Single.Parse(YAxis(m + 1).ToString)
                n += 1
                m += 1
            Loop
        End If

    End Sub

#End Region
End Class
''' <summary>
''' Another class with the same members and behaviour as LineGraph, holding separate state for a
''' further chart.
''' </summary>
Public Class LineGraph4
#Region " Class Member Declarations "

    Private intWidth As Int32 = 700, intHeight As Int32 = 110
    Private alXAxis As ArrayList, alYAxis As ArrayList
    Private colGraph As Color = Color.Red
    Private dblXSlice As Double = 1.0, dblYSlice As Double = 1.0
    Private objGraphics As Graphics
    Private objBitmap As Bitmap
    Private strXAxisText As String = "Time", strYAxisText As String = "Y-Axis"
    Private strTitle As String = "Line Graph"
    Private strTitleBackColor As Color = Color.Cyan, strTitleForeColor As Color = Color.Green

#End Region
#Region " Properties "

    Public Property Width() As Int32
        Get
            Return intWidth
        End Get
        Set(ByVal Value As Int32)
            ' Widths of 200 or less are ignored.
            If Value > 200 Then
                intWidth = Value
            End If
        End Set
    End Property

    Public Property Height() As Int32
        Get
            Return intHeight
        End Get
        Set(ByVal Value As Int32)
            If Value > 200 Then
                intHeight = Value
            End If
        End Set
    End Property

    Public Property logstart() As Int32
        Get
            Return logstarttime
        End Get
        Set(ByVal Value As Int32)
            logstarttime = Value
        End Set
    End Property

    Public Property load() As Int32
        Get
            Return logloadtype
        End Get
        Set(ByVal Value As Int32)
            logloadtype = Value
        End Set
    End Property

    ''' <summary>
    ''' Zoom values 0, 1 and any other value give 10, 20 and 40 pixels per x unit.
    ''' </summary>
    Public Property zoom() As Int32
        Get
            Return zoomlevel
        End Get
        Set(ByVal Value As Int32)
            zoomlevel = Value
        End Set
    End Property

    Public Property mult() As Double
        Get
            Return ymult
        End Get
        Set(ByVal Value As Double)
            ymult = Value
        End Set
    End Property

    Public Property XAxis() As ArrayList
        Get
            Return alXAxis
        End Get
        Set(ByVal Value As ArrayList)
            alXAxis = Value
        End Set
    End Property

    Public Property YAxis() As ArrayList
        Get
            Return alYAxis
        End Get
        Set(ByVal Value As ArrayList)
            alYAxis = Value
        End Set
    End Property

    Public Property GraphColor() As Color
        Get
            Return colGraph
        End Get
        Set(ByVal Value As Color)
            colGraph = Value
        End Set
    End Property

    Public Property XSlice() As Single
        Get
            Return dblXSlice
        End Get
        Set(ByVal Value As Single)
            dblXSlice = Value
        End Set
    End Property

    Public Property YSlice() As Single
        Get
            Return dblYSlice
        End Get
        Set(ByVal Value As Single)
            dblYSlice = Value
        End Set
    End Property

    Public Property XAxisText() As String
        Get
            Return strXAxisText
        End Get
        Set(ByVal Value As String)
            strXAxisText = Value
        End Set
    End Property

    Public Property YAxisText() As String
        Get
            Return strYAxisText
        End Get
        Set(ByVal Value As String)
            strYAxisText = Value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return strTitle
        End Get
        Set(ByVal Value As String)
            strTitle = Value
        End Set
    End Property

    Public Property TitleBackColor() As Color
        Get
            Return strTitleBackColor
        End Get
        Set(ByVal Value As Color)
            strTitleBackColor = Value
        End Set
    End Property

    Public Property TitleForeColor() As Color
        Get
            Return strTitleForeColor
        End Get
        Set(ByVal Value As Color)
            strTitleForeColor = Value
        End Set
    End Property

#End Region
    Dim logstarttime As Int32
    Dim zoomlevel As Int32
    Dim logloadtype As Int32
    Dim ymult As Double
#Region " Internal Functions "


    ''' <summary>
    ''' Creates the bitmap and Graphics that every later drawing call needs, and draws the fixed
    ''' grid and axes.
    ''' </summary>
    Public Sub InitializeGraph()

        ' Initialize our object variables
        ' The Graphics of an earlier call is let go; its bitmap may still be the caller's.
        If objGraphics IsNot Nothing Then objGraphics.Dispose()
        objBitmap = New Bitmap(Width, Height)
        objGraphics = Graphics.FromImage(objBitmap)

        ' Draw Grid Lines - Light Gray
        ' Draw Vertical Lines
        For n As Integer = 110 To 610 Step 100
            objGraphics.DrawLine(New Pen(New SolidBrush(Color.LightGray)), n, 105, n, 5)
        Next
        ' Draw Horizontal Lines
        For n As Integer = 5 To 105 Step 20
            objGraphics.DrawLine(New Pen(New SolidBrush(Color.LightGray)), 10, n, 610, n)
        Next

        ' Draw the left and right axes
        objGraphics.DrawLine(New Pen(New SolidBrush(Color.Black), 2), 10, Height - 5, 10, 5)
        ' The 2-pixel right axis is drawn over the grid line at x = 610.
        objGraphics.DrawLine(New Pen(New SolidBrush(Color.Black), 2), 610, Height - 5, 610, 5)
    End Sub

    Public Overridable Sub CreateGraph(ByVal _GraphColor As Color)

        ' Set the color for graph
        GraphColor = _GraphColor

        ' Generate the co-ordinates and draw constituent lines
        SetPixels(objGraphics)

    End Sub

    ''' <summary>
    ''' Adds ticks at rows 5 to 105 and returns the bitmap the object still holds.
    ''' </summary>
    Public Function GetGraph() As Bitmap
        ' Draw the Y-Axis ticks on the image
        SetYAxis(objGraphics, YSlice)
        Return objBitmap
    End Function

#End Region

#Region " Private Functions "

    Private Sub PlotGraph(ByVal iXaxis As Int32, ByRef objGraphics As Graphics, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        Dim startx As Int32
        Dim endx As Int32
        If zoomlevel = 0 Then
            startx = x1 * 10 + 10
            endx = x2 * 10 + 10
        ElseIf zoomlevel = 1 Then
            startx = x1 * 20 + 10
            endx = x2 * 20 + 10
        Else
            startx = x1 * 40 + 10
            ' At 40 pixels per unit, x = 1 maps to 50.
            endx = x2 * 40 + 10
        End If
        ' Scale the y values
        y1 /= ymult
        y2 /= ymult
        Using brush As New SolidBrush(GraphColor), line As New Pen(brush, 1)
            ' The x values are whole pixels, while the y values stay fractional.
            objGraphics.DrawLine(line, startx, Height - 5 - y1, endx, Height - 5 - y2)
        End Using
    End Sub

    Private Sub SetYAxis(ByRef objGraphics As Graphics, ByVal iSlices As Single)
        ' Draw Y-Axis co-ordinates
        For n As Int32 = 0 To 100 Step 10
            ' Draw Y-Axis: Left
            objGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), 7, 105 - n, 12, 105 - n)
            ' Right
            objGraphics.DrawLine(New Pen(New SolidBrush(Color.Black)), 607, 105 - n, 612, 105 - n)
        Next
    End Sub

    ''' <summary>
    ''' Each segment joins point n to point n + 1, both read from the lists by position.
    ''' </summary>
    Private Sub SetPixels(ByRef objGraphics As Graphics)
        ' Generate all the constituent lines for the graph and plot it on the image 
        Dim lastx As Single = Single.Parse(XAxis(0).ToString)
        Dim lasty As Single = Single.Parse(YAxis(0).ToString)

        ' A length mismatch leaves the bitmap unchanged.
        If XAxis.Count = YAxis.Count Then
            Dim n As Int32 = 0
            Dim m As Int32 = 0
            Do While n < XAxis.Count - 1 AndAlso m < YAxis.Count - 1
                ' Plot the graph constituent lines
                PlotGraph(n, objGraphics, lastx, lasty, Single.Parse(XAxis(n + 1).ToString), Single.Parse(YAxis(m + 1).ToString))
                ' Carries the end point forward as the next start, so the segments form one
                ' continuous line.
                lastx = Single.Parse(XAxis(n + 1).ToString)
                lasty = Single.Parse(YAxis(m + 1).ToString)
                n += 1
                m += 1
            Loop
        End If

    End Sub

#End Region
End Class
