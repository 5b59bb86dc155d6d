Imports System.Net

''' <summary>
''' The stand-in ECU from stubs/, started for a test on a free port of this machine, with its tune
''' in a file of the test's own.
''' </summary>
Public Class StandIn
    Implements IDisposable

    Public ReadOnly Port As Integer
    Public ReadOnly Tune As String = IO.Path.GetTempFileName()
    Private ReadOnly ecu As Process

    Public Sub New(ByVal ParamArray args() As String)
        Dim free As New Sockets.TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Port = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        IO.File.Delete(Tune)
        Dim exe = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "EcuStandIn.exe")
        Dim line = String.Join(" ", {exe, CStr(Port), Tune}.Concat(args.Select(Function(a) """" & a & """")))
        ecu = Process.Start(New ProcessStartInfo("mono", line) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ecu.StandardOutput.ReadLine()
    End Sub

    ''' <summary>
    ''' The port setting that points the program at the stand-in.
    ''' </summary>
    Public ReadOnly Property Address As String
        Get
            Return "localhost:" & Port
        End Get
    End Property

    ''' <summary>
    ''' A page as the stand-in holds it now, read through the program's own link.
    ''' </summary>
    Public Function Page(ByVal n As Integer) As Byte()
        Dim link As New Injection_Tuner.eculink
        link.open(Address)
        Page = link.readpage(n)
        link.close()
    End Function

    ''' <summary>
    ''' A page as the stand-in last burned it into its tune file.
    ''' </summary>
    Public Function Burned(ByVal n As Integer) As Byte()
        Return IO.File.ReadAllBytes(Tune).Skip(n * 256).Take(256).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ecu.Kill()
        ecu.WaitForExit()
        IO.File.Delete(Tune)
    End Sub

End Class
