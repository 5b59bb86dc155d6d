Imports System.IO
Imports System.IO.Ports
Imports System.Net.Sockets

''' <summary>
''' The link to the ECU, over a serial port or, where the port setting reads host:port, a TCP
''' connection. One exchange runs at a time, since edits come from the map windows' worker threads
''' as well as the window thread. Each request is a command letter and its bytes:
''' <code>
'''   "S"                          answer: the 10-character signature
'''   "R", page                    answer: the page's 256 bytes
'''   "W", page, 256 bytes         answer: "K" once the page is written
'''   "U", page, index, value      answer: "K" once the one byte is written
'''   "B", page                    answer: "K" once the page is burned into flash
'''   "A"                          answer: the realtime block, 24 readings of 2 bytes each, signed,
'''                                low byte first, in the order of the logging options
''' </code>
''' </summary>
Public Class eculink

    Private stream As Stream
    Private connection As IDisposable

    ''' <summary>
    ''' True from a successful open until the link is closed or an exchange fails; nothing is sent
    ''' while it is False.
    ''' </summary>
    Public connected As Boolean

    ''' <summary>
    ''' The port named in ecuport.cfg beside the program (a header line, then the port), or COM1
    ''' where there is no such file.
    ''' </summary>
    Public Shared Function portsetting() As String
        Dim file As String = Mid(Application.ExecutablePath, 1, InStrRev(Application.ExecutablePath, IO.Path.DirectorySeparatorChar)) + "ecuport.cfg"
        If Not IO.File.Exists(file) Then Return "COM1"
        Return IO.File.ReadAllLines(file)(1).Trim()
    End Function

    Public Sub open(ByVal port As String)
        If port.Contains(":") Then
            Dim client As New TcpClient(port.Split(":"c)(0), CInt(port.Split(":"c)(1)))
            connection = client
            stream = client.GetStream()
            stream.ReadTimeout = 2000
        Else
            Dim serial As New SerialPort(port, 9600)
            serial.ReadTimeout = 2000
            connection = serial
            serial.Open()
            stream = serial.BaseStream
        End If
        connected = True
    End Sub

    Public Sub close()
        connected = False
        If connection IsNot Nothing Then connection.Dispose()
    End Sub

    ''' <summary>
    ''' Sends a request and waits for an answer of the given length. A failure closes the link and
    ''' gives Nothing.
    ''' </summary>
    Private Function exchange(ByVal request() As Byte, ByVal length As Integer) As Byte()
        SyncLock Me
            If Not connected Then Return Nothing
            Try
                stream.Write(request, 0, request.Length)
                Dim answer(length - 1) As Byte
                Dim got As Integer = 0
                While got < length
                    Dim count As Integer = stream.Read(answer, got, length - got)
                    If count = 0 Then Throw New IOException("The ECU closed the link.")
                    got += count
                End While
                Return answer
            Catch ex As Exception When TypeOf ex Is IOException Or TypeOf ex Is TimeoutException Or TypeOf ex Is ObjectDisposedException
                close()
                Return Nothing
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' The page array of Module1 that page number n stands for.
    ''' </summary>
    Private Shared Function pagearray(ByVal n As Integer) As Integer()
        Return New Integer()() {page0, page1, page2, Nothing, page4, page5, page6, page7, page8}(n)
    End Function

    Public Function readpage(ByVal n As Integer) As Byte()
        Return exchange(New Byte() {Asc("R"), CByte(n)}, 256)
    End Function

    ''' <summary>
    ''' Reads the signature into numcyls and every page into Module1; throws if the ECU does not
    ''' answer.
    ''' </summary>
    Public Sub readall()
        Dim signature() As Byte = exchange(New Byte() {Asc("S")}, 10)
        If signature Is Nothing Then Throw New IOException("The ECU did not answer.")
        numcyls = System.Text.Encoding.ASCII.GetString(signature)
        For Each n As Integer In New Integer() {0, 1, 2, 4, 5, 6, 7, 8}
            Dim data() As Byte = readpage(n)
            If data Is Nothing Then Throw New IOException("The ECU did not answer.")
            Array.Copy(data, pagearray(n), 256)
        Next
    End Sub

    Public Sub writepage(ByVal n As Integer)
        Dim request(257) As Byte
        request(0) = Asc("W")
        request(1) = n
        For i As Integer = 0 To 255
            request(2 + i) = pagearray(n)(i) And &HFF
        Next
        exchange(request, 1)
    End Sub

    ''' <summary>
    ''' Writes the key cell, keysitey * 18 + keysitex, of page n.
    ''' </summary>
    Public Sub writebyte(ByVal n As Integer)
        Dim index As Integer = keysitey * 18 + keysitex
        exchange(New Byte() {Asc("U"), n, index, pagearray(n)(index) And &HFF}, 1)
    End Sub

    ''' <summary>
    ''' Writes page n and burns it into the ECU's flash.
    ''' </summary>
    Public Sub burnpage(ByVal n As Integer)
        writepage(n)
        exchange(New Byte() {Asc("B"), n}, 1)
    End Sub

    ''' <summary>
    ''' The 24 raw readings of the realtime block, or Nothing when the ECU does not answer.
    ''' </summary>
    Public Function realtime() As Integer()
        Dim block() As Byte = exchange(New Byte() {Asc("A")}, 48)
        If block Is Nothing Then Return Nothing
        Dim readings(23) As Integer
        For i As Integer = 0 To 23
            readings(i) = BitConverter.ToInt16(block, i * 2)
        Next
        Return readings
    End Function

End Class
