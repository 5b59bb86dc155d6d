' Converts a space-separated text datalog into a CSV file. Button1 checks the header line, reads
' 24 option flags and fills one list per channel from the sample lines, then enables Button2.
' Button2 scales each channel to display units and writes one CSV row per sample. The two handlers
' share the per-channel lists and the flags, so Button2 only has data after Button1 has filled
' them, and it disables itself after saving so another load is needed before the next export.
Imports System.IO
Partial Public Class excel
    Public Event ClosedForm()

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Dim openlogfilename As String
    Dim login As StreamReader
    ''' <summary>
    ''' Holds the 24 flag lines that follow the header, index 0 being the first; a flag of 1 means
    ''' that channel has its own field in every sample line.
    ''' </summary>
    Dim logoptions(24) As Integer
    ''' <summary>
    ''' Count of flags equal to 1, which is also the index of the last field in a sample line,
    ''' because field 0 is the time.
    ''' </summary>
    Dim fullctr As Integer
    ''' <summary>
    ''' Subtracted from every time value; Button1 sets it to 0 before parsing, so times are exported
    ''' exactly as read.
    ''' </summary>
    Public logstarttime As Integer = 0
    ''' <summary>
    ''' Field index that walks backward through one sample line while its channels are assigned.
    ''' </summary>
    Dim ctr As Integer
    Dim FileName As String
    ''' <summary>
    ''' One entry per sample for each column; each Browse starts them empty.
    ''' </summary>
    Dim arX As New ArrayList, arR As New ArrayList, arM As New ArrayList, arT As New ArrayList, arV As New ArrayList, arL As New ArrayList, arS As New ArrayList
    Dim arA As New ArrayList, arP1 As New ArrayList, arP2 As New ArrayList, arD1 As New ArrayList, arD2 As New ArrayList, arI As New ArrayList
    Dim arCt As New ArrayList, arAt As New ArrayList, arCFB As New ArrayList, arAFB As New ArrayList, arDw As New ArrayList, arIO As New ArrayList
    Dim arAF1 As New ArrayList, arAF2 As New ArrayList, arAFT As New ArrayList, arAFFB As New ArrayList, arID As New ArrayList, arBD As New ArrayList
    Dim words() As String
    Dim i, j As Integer

    Private Sub excel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim loginopen As Boolean = False
        Dim i As Integer
        Try
            With OpenFileDialog1
                .InitialDirectory = "logs"
                .RestoreDirectory = True
                .Filter = "Dralatec log files (*.log)|*.log|All files|*.*"

                If .ShowDialog = DialogResult.OK Then
                    openlogfilename = .FileName
                    ' Empties all 25 lists so a newly chosen file replaces the previous samples
                    ' instead of appending to them.
                    For Each samples As ArrayList In {arX, arR, arM, arT, arV, arL, arS, arA, arP1, arP2, arD1, arD2, arI, arCt, arAt, arCFB, arAFB, arDw, arIO, arAF1, arAF2, arAFT, arAFFB, arID, arBD}
                        samples.Clear()
                    Next
                    login = New StreamReader(.OpenFile)
                    ' Set only once a reader exists, so the Finally block never calls Close on a
                    ' reader that was never opened.
                    loginopen = True
                    Dim logstring As String = login.ReadLine()
                    ' A wrong header throws a plain Exception, which the second Catch reports as
                    ' an invalid datalog; an option line that cannot convert to Integer fails the
                    ' same way.
                    If logstring <> "Dralatec Log File - Injection" Then Throw New Exception
                    For i = 0 To 23
                        logoptions(i) = login.ReadLine()
                    Next
                    Dim tmp As String
                    While login.Peek <> -1
                        Dim words2() As String
                        Dim temp As Integer
                        tmp = login.ReadLine
                        words2 = tmp.Split(" ")
                        For temp = 0 To UBound(words2)
                            Replace(words2(temp), " ", "")
                        Next
                    End While

                    ' The first reader is closed and the file reopened by name, so the second pass
                    ' starts again from the header.
                    login.Close()



                    ' Enabled here, before the sample lines are parsed, so Button2 is already
                    ' usable while the lists are being filled.
                    Button2.Enabled = True

                    login = New StreamReader(openlogfilename)


                    logstarttime = 0
                    Dim logstring2 As String = login.ReadLine()
                    If logstring2 <> "Dralatec Log File - Injection" Then Throw New Exception

                    fullctr = 0
                    For i = 0 To 23
                        ' Each line is compared numerically with 1, giving the number of enabled
                        ' channels without re-reading logoptions.
                        If login.ReadLine = 1 Then fullctr = fullctr + 1
                    Next


                    ' Field 0 is the time, then one field per enabled flag in flag order. The
                    ' branches below go from flag 23 down to flag 0 starting at index fullctr, so
                    ' each enabled channel takes the highest unused field and each disabled one
                    ' gets 0, keeping every list the same length. Example: flags 0 and 3 enabled,
                    ' line "100 40 12": voltage takes field 2, RPM takes field 1, time is 100.
                    While login.Peek <> -1
                        Dim words2() As String
                        Dim temp As Integer
                        tmp = login.ReadLine
                        words2 = tmp.Split(" ")
                        For temp = 0 To UBound(words2)
                            Replace(words2(temp), " ", "")
                        Next

                        ' Restarted on every line because each line carries the same enabled
                        ' fields.
                        ctr = fullctr

                        If logoptions(23) = 1 Then
                            arBD.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arBD.Add(0)
                        End If


                        If logoptions(22) = 1 Then
                            arID.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arID.Add(0)
                        End If

                        If logoptions(21) = 1 Then
                            arAFFB.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arAFFB.Add(0)
                        End If

                        If logoptions(20) = 1 Then
                            arAFT.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arAFT.Add(0)
                        End If

                        If logoptions(19) = 1 Then
                            arAF2.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arAF2.Add(0)
                        End If

                        If logoptions(18) = 1 Then
                            arAF1.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arAF1.Add(0)
                        End If

                        If logoptions(17) = 1 Then
                            arIO.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arIO.Add(0)
                        End If

                        If logoptions(16) = 1 Then
                            arDw.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arDw.Add(0)
                        End If

                        If logoptions(15) = 1 Then
                            arAFB.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arAFB.Add(0)
                        End If

                        If logoptions(14) = 1 Then
                            arCFB.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arCFB.Add(0)
                        End If

                        If logoptions(13) = 1 Then
                            arAt.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arAt.Add(0)
                        End If

                        If logoptions(12) = 1 Then
                            arCt.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arCt.Add(0)
                        End If

                        If logoptions(11) = 1 Then
                            arI.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arI.Add(0)
                        End If

                        If logoptions(10) = 1 Then
                            arD2.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arD2.Add(0)
                        End If

                        If logoptions(9) = 1 Then
                            arD1.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arD1.Add(0)
                        End If

                        If logoptions(8) = 1 Then
                            arP2.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arP2.Add(0)
                        End If

                        If logoptions(7) = 1 Then
                            arP1.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arP1.Add(0)
                        End If

                        If logoptions(6) = 1 Then
                            arA.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arA.Add(0)
                        End If

                        If logoptions(5) = 1 Then
                            arS.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arS.Add(0)
                        End If

                        If logoptions(4) = 1 Then
                            arL.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arL.Add(0)
                        End If

                        If logoptions(3) = 1 Then
                            ' Voltage is stored 5 lower and Button2 adds 5 back, so a raw 12 is
                            ' stored as 7 and exported as 12, while a disabled voltage channel
                            ' (stored 0) is exported as 5.
                            arV.Add(words2(ctr) - 5)
                            ctr = ctr - 1
                        Else
                            arV.Add(0)
                        End If

                        If logoptions(2) = 1 Then
                            arT.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arT.Add(0)
                        End If

                        If logoptions(1) = 1 Then
                            arM.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arM.Add(0)
                        End If

                        If logoptions(0) = 1 Then
                            arR.Add(words2(ctr))
                            ctr = ctr - 1
                        Else
                            arR.Add(0)
                        End If

                        ' Field 0 always exists for a non-empty line, so the time is taken after
                        ' the channel fields; with logstarttime at 0 it is stored unchanged.
                        arX.Add(words2(0) - logstarttime)
                    End While


                End If
            End With

        Catch ex As IOException

            ' Any IOException is reported as the file still being written by a running datalog,
            ' whatever its actual cause.
            MsgBox("Please stop the current datalog before trying to open it.")
        Catch exe As System.Exception
            MsgBox("File is not valid Dralatec Datalog.")

        Finally
            ' By this point login refers to the second reader if the file was reopened, so that is
            ' the one closed here.
            If loginopen = True Then login.Close()
        End Try

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Closing the form discards the loaded lists.
        Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            With SaveFileDialog1
                .InitialDirectory = "logs"
                .RestoreDirectory = True
                ' Default name is the fixed prefix followed by the current day, month, two-digit
                ' year, hour, minute and second.
                .FileName = "canemslog" & Date.Now.ToString("ddMMyyHHmmss")
                .Filter = "CSV files (*.csv)|*.csv|All files|*.*"


                If .ShowDialog = DialogResult.OK Then
                    FileName = .FileName
                    Try
                        Using csvwriter As New StreamWriter(FileName)
                        ' Header columns follow the same order as the values in each row below,
                        ' ending with the list filled from flag 23.
                        csvwriter.WriteLine("{0,0}", "Time, RPM, MAP, TPS, Voltage, Load site, Speed site, Advance, Pulsewidth 1 (ms), Pulsewidth 2 (ms), Duty 1, Duty 2, Injection angle, Coolant temp, Air temp, Coolant feedback, Air temp feedback, Dwell (ms), Injector opening time (ms), AFR1, AFR2, AFR target, AFR feedback, Idle duty, PWM duty")
                        Dim cc As Integer
                        ' One row per time entry; the other 24 lists were filled in the same loop
                        ' pass, so they have the same count.
                        For cc = 0 To arX.Count - 1
                            ' Values are stored as strings from the file, so the arithmetic here
                            ' converts them at run time. Scaling examples: RPM raw 40 gives 2000;
                            ' pulsewidth raw 100 gives 6.4 ms; dwell raw 60 gives 3 ms; AFR raw 47
                            ' gives 47 / 10 + 10 = 14.7. A non-numeric field fails here and is
                            ' shown by the inner Catch.
                            csvwriter.WriteLine("{0,0}", arX(cc).ToString & "," & (arR(cc) * 50).ToString & "," & arM(cc).ToString & "," & arT(cc).ToString & "," & (arV(cc) + 5).ToString & "," & arL(cc).ToString & "," & arS(cc).ToString & "," & arA(cc).ToString & "," & (arP1(cc) * 0.064).ToString & "," & (arP2(cc) * 0.064).ToString & "," & arD1(cc).ToString & "," & arD2(cc).ToString & "," & arI(cc).ToString & "," & arCt(cc).ToString & "," & arAt(cc).ToString & "," & arCFB(cc).ToString & "," & arAFB(cc).ToString & "," & (arDw(cc) * 0.05).ToString & "," & (arIO(cc) * 0.064).ToString & "," & ((arAF1(cc) / 10) + 10).ToString & "," & ((arAF2(cc) / 10) + 10).ToString & "," & ((arAFT(cc) / 10) + 10).ToString & "," & arAFFB(cc).ToString & "," & arID(cc).ToString & "," & arBD(cc).ToString)
                        Next
                        End Using
                    Catch exc As Exception
                        ' A write error is shown but not rethrown, so the button is still disabled
                        ' below.
                        MessageBox.Show(exc.Message)
                    End Try
                    ' Runs whether or not writing succeeded, so each load allows one save attempt.
                    Button2.Enabled = False

                End If
            End With
        Catch e2 As Exception
            ' Catches failures from the dialog itself, outside the writing block.
            MessageBox.Show(e2.Message)
        End Try
    End Sub
End Class
