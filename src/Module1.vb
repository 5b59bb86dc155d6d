''' <summary>
''' The globals every window shares: the ECU's pages, the key cell, the live readings and the
''' logging options.
''' </summary>
Module Module1

    ''' <summary>
    ''' The ECU's pages of 256 bytes: page0 primary fuel, page1 primary ignition, page2 injection
    ''' timing, page4 PWM, page5 settings and axes, page6 secondary ignition, page7 secondary fuel
    ''' and page8 target AFR. A map cell is row * 18 + column.
    ''' </summary>
    Public page0(255), page1(255), page2(255), page4(255), page5(255), page6(255), page7(255), page8(255) As Integer

    ''' <summary>
    ''' The key cell the map windows edit, and the ECU's live speed and load site.
    ''' </summary>
    Public keysitex, keysitey As Integer
    Public rpmbin, loadbin As Integer

    ''' <summary>
    ''' The live readings: rpm, MAP in kPa, throttle in %, battery volts, coolant and air
    ''' temperature in degrees C, and the highest rpm seen.
    ''' </summary>
    Public rpm, map, tps As Integer
    Public volts As Double
    Public coolant, airtemperature As Integer
    Public maxrevs As Integer

    ''' <summary>
    ''' Microseconds per fuel count: 64 gives 0.064 ms, the same scale the CSV export uses.
    ''' </summary>
    Public injres As Integer = 64

    Public partialaccess As Boolean

    ''' <summary>
    ''' The ECU's 10-character signature, read when it connects. Characters 5 to 9 name the trigger
    ''' wheel.
    ''' </summary>
    Public numcyls As String = Space(10)

    ''' <summary>
    ''' The logging options: lograte 0 logs every sample, 1 every 2nd, 2 every 4th and 3 every 8th;
    ''' logsettings(n) is 1 for each reading logged, in the order of the logging window's boxes.
    ''' </summary>
    Public lograte As Integer
    Public logsettings(23) As Integer

End Module
