' A stand-in for the ECU, which is a device: a small console program that answers the tuner's
' byte protocol (see eculink.vb) over TCP, so the tuner can be run and tested without the device.
' It keeps the nine pages, loaded from a tune file and written back to it on burn, and answers the
' realtime block from engine readings given on its command line.
'
'   EcuStandIn port tunefile [signature [rpm map tps volts coolant airtemperature]]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Module EcuStandIn

    Dim pages(8)() As Byte
    Dim tune As String
    Dim signature As String = "4cyl 60-2 "
    ''' <summary>
    ''' rpm, MAP in kPa, throttle in %, volts, coolant and air temperature in degrees C.
    ''' </summary>
    Dim engine() As Integer = {3000, 60, 20, 13, 80, 25}

    Sub Main(ByVal args() As String)
        tune = args(1)
        If args.Length > 2 Then signature = args(2).PadRight(10).Substring(0, 10)
        For n As Integer = 3 To Math.Min(args.Length - 1, 8)
            engine(n - 3) = CInt(args(n))
        Next
        If File.Exists(tune) Then
            Dim data() As Byte = File.ReadAllBytes(tune)
            For n As Integer = 0 To 8
                pages(n) = New Byte(255) {}
                Array.Copy(data, n * 256, pages(n), 0, 256)
            Next
        Else
            ' A new tune: zeros, with ascending load sites in page5(2..15) and speed sites, in
            ' 50 rpm units, in page5(141..158).
            For n As Integer = 0 To 8
                pages(n) = New Byte(255) {}
            Next
            For n As Integer = 0 To 13
                pages(5)(2 + n) = 20 + n * 15
            Next
            For n As Integer = 0 To 17
                pages(5)(141 + n) = 10 + n * 8
            Next
        End If
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("ECU stand-in listening on port " & args(0))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim worker As New Threading.Thread(Sub() serve(client))
            worker.IsBackground = True
            worker.Start()
        Loop
    End Sub

    ''' <summary>
    ''' Answers one client's requests until it goes away.
    ''' </summary>
    Sub serve(ByVal client As TcpClient)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Try
                Do
                    Dim command As Integer = stream.ReadByte()
                    If command < 0 Then Exit Do
                    SyncLock pages
                        Select Case Chr(command)
                            Case "S"c
                                send(stream, Text.Encoding.ASCII.GetBytes(signature))
                            Case "R"c
                                send(stream, pages(take(stream)))
                            Case "W"c
                                Dim page As Integer = take(stream)
                                For i As Integer = 0 To 255
                                    pages(page)(i) = take(stream)
                                Next
                                send(stream, New Byte() {Asc("K")})
                            Case "U"c
                                Dim page As Integer = take(stream), index As Integer = take(stream)
                                pages(page)(index) = take(stream)
                                send(stream, New Byte() {Asc("K")})
                            Case "B"c
                                take(stream)
                                Using file As New FileStream(tune, FileMode.Create)
                                    For Each page As Byte() In pages
                                        file.Write(page, 0, 256)
                                    Next
                                End Using
                                send(stream, New Byte() {Asc("K")})
                            Case "A"c
                                send(stream, realtime())
                        End Select
                    End SyncLock
                Loop
            Catch ex As IOException
            End Try
        End Using
    End Sub

    Function take(ByVal stream As Stream) As Integer
        Dim value As Integer = stream.ReadByte()
        If value < 0 Then Throw New IOException("The tuner went away.")
        Return value
    End Function

    Sub send(ByVal stream As Stream, ByVal data() As Byte)
        stream.Write(data, 0, data.Length)
    End Sub

    ''' <summary>
    ''' The last site of an axis of count ascending sites in page5 that value reaches.
    ''' </summary>
    Function site(ByVal value As Double, ByVal first As Integer, ByVal count As Integer) As Integer
        Dim found As Integer = 0
        For i As Integer = 1 To count - 1
            If value >= pages(5)(first + i) Then found = i
        Next
        Return found
    End Function

    ''' <summary>
    ''' The 24 readings: the engine's, its load and speed site from page5's axes, and what the maps
    ''' hold at that cell.
    ''' </summary>
    Function realtime() As Byte()
        Dim load As Double
        If pages(5)(71) <> 0 Then
            load = engine(2)
        ElseIf pages(5)(29) = 0 Then
            load = (engine(1) + 1.0165) / 0.41
        ElseIf pages(5)(29) = 1 Then
            load = (engine(1) + 2.033) / 0.8201
        Else
            load = (engine(1) + 3.0495) / 1.2301
        End If
        Dim loadsite As Integer = site(load, 2, 14), speedsite As Integer = site(engine(0) / 50, 141, 18)
        Dim cell As Integer = loadsite * 18 + speedsite
        ' Duty is the pulse width (0.064 ms a count) as a share of the time between injections.
        Dim duty1 As Integer = CInt(pages(0)(cell) * 0.064 * engine(0) / 600)
        Dim duty2 As Integer = CInt(pages(7)(cell) * 0.064 * engine(0) / 600)
        Dim afr As Integer = CInt(pages(8)(cell) * 0.392)
        Dim readings() As Integer = {engine(0) \ 50, engine(1), engine(2), engine(3), loadsite, speedsite,
            pages(1)(cell), pages(0)(cell), pages(7)(cell), duty1, duty2, pages(2)(cell) * 2,
            engine(4), engine(5), 100, 100, 80, 16, afr, afr, afr, 100, 0, pages(4)(cell) \ 2}
        Dim block(47) As Byte
        For i As Integer = 0 To 23
            BitConverter.GetBytes(CShort(readings(i))).CopyTo(block, i * 2)
        Next
        Return block
    End Function

End Module
