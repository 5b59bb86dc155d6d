''' <summary>
''' Shows and saves the program's logging choices, which live in lograte and logsettings, declared
''' outside this class. On load, the form copies lograte into the ComboBox and logsettings into 24
''' check boxes. Button1 copies the controls back into those same variables and then rewrites
''' logsettings.cfg next to the executable. The file holds a header line, the lograte value, and 24
''' lines of "1" or "0". Loading and saving must use the same index order, so ComboBox index k maps
''' to lograte 3−k, and CheckBoxN maps to logsettings(N−1) and to file line N+2.
''' </summary>
Public Class loggingoptions

    ''' <summary>
    ''' Cuts the executable path just after its last directory separator, keeping that separator;
    ''' for example "C:\app\prog.exe" becomes "C:\app\", because InStrRev returns 7 and Mid keeps
    ''' the first 7 characters.
    ''' </summary>
    Dim path As String = Mid(Application.ExecutablePath, 1, InStrRev(Application.ExecutablePath, IO.Path.DirectorySeparatorChar))

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Event closedform()

    ''' <summary>
    ''' Runs before the form is shown, so the controls reflect the current shared settings rather
    ''' than designer defaults.
    ''' </summary>
    Private Sub loggingoptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The ComboBox lists rates in reverse order: lograte 3 maps to index 0 and lograte 1 to
        ' index 2. Any other value, including 0 or an out-of-range value such as 5, selects index
        ' 3.
        If lograte = 3 Then
            ComboBox1.SelectedIndex = 0
        ElseIf lograte = 2 Then
            ComboBox1.SelectedIndex = 1
        ElseIf lograte = 1 Then
            ComboBox1.SelectedIndex = 2
        Else
            ComboBox1.SelectedIndex = 3
        End If
        ' Each line only ever sets Checked to True, so a flag other than 1 leaves the box as
        ' InitializeComponent left it. logsettings must have at least 24 elements (indices 0 to
        ' 23), or an index exception is thrown here.
        If logsettings(0) = 1 Then CheckBox1.Checked = True
        If logsettings(1) = 1 Then CheckBox2.Checked = True
        If logsettings(2) = 1 Then CheckBox3.Checked = True
        If logsettings(3) = 1 Then CheckBox4.Checked = True
        If logsettings(4) = 1 Then CheckBox5.Checked = True
        If logsettings(5) = 1 Then CheckBox6.Checked = True
        If logsettings(6) = 1 Then CheckBox7.Checked = True
        If logsettings(7) = 1 Then CheckBox8.Checked = True
        If logsettings(8) = 1 Then CheckBox9.Checked = True
        If logsettings(9) = 1 Then CheckBox10.Checked = True
        If logsettings(10) = 1 Then CheckBox11.Checked = True
        If logsettings(11) = 1 Then CheckBox12.Checked = True
        If logsettings(12) = 1 Then CheckBox13.Checked = True
        If logsettings(13) = 1 Then CheckBox14.Checked = True
        If logsettings(14) = 1 Then CheckBox15.Checked = True
        If logsettings(15) = 1 Then CheckBox16.Checked = True
        If logsettings(16) = 1 Then CheckBox17.Checked = True
        If logsettings(17) = 1 Then CheckBox18.Checked = True
        If logsettings(18) = 1 Then CheckBox19.Checked = True
        If logsettings(19) = 1 Then CheckBox20.Checked = True
        If logsettings(20) = 1 Then CheckBox21.Checked = True
        If logsettings(21) = 1 Then CheckBox22.Checked = True
        If logsettings(22) = 1 Then CheckBox23.Checked = True
        If logsettings(23) = 1 Then CheckBox24.Checked = True
    End Sub

    ''' <summary>
    ''' Saves the settings in two steps: it updates the shared variables first, then writes the file
    ''' from the same control states, so memory and disk end up matching.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' This is the inverse of the mapping in Load. Index 3 gives 0, 2 gives 1, 1 gives 2, and
        ' index 0 or no selection (−1) gives 3. Because of this, a lograte of 5 read at load is
        ' saved back as 0.
        If ComboBox1.SelectedIndex = 3 Then
            lograte = 0
        ElseIf ComboBox1.SelectedIndex = 2 Then
            lograte = 1
        ElseIf ComboBox1.SelectedIndex = 1 Then
            lograte = 2
        Else
            lograte = 3
        End If
        ' Each flag is stored as exactly 1 or 0 whatever it held before. Load then treats only 1
        ' as checked, so a round trip keeps the flags stable.
        If CheckBox1.Checked = True Then
            logsettings(0) = 1
        Else
            logsettings(0) = 0
        End If
        If CheckBox2.Checked = True Then
            logsettings(1) = 1
        Else
            logsettings(1) = 0
        End If
        If CheckBox3.Checked = True Then
            logsettings(2) = 1
        Else
            logsettings(2) = 0
        End If
        If CheckBox4.Checked = True Then
            logsettings(3) = 1
        Else
            logsettings(3) = 0
        End If
        If CheckBox5.Checked = True Then
            logsettings(4) = 1
        Else
            logsettings(4) = 0
        End If
        If CheckBox6.Checked = True Then
            logsettings(5) = 1
        Else
            logsettings(5) = 0
        End If
        If CheckBox7.Checked = True Then
            logsettings(6) = 1
        Else
            logsettings(6) = 0
        End If
        If CheckBox8.Checked = True Then
            logsettings(7) = 1
        Else
            logsettings(7) = 0
        End If
        If CheckBox9.Checked = True Then
            logsettings(8) = 1
        Else
            logsettings(8) = 0
        End If
        If CheckBox10.Checked = True Then
            logsettings(9) = 1
        Else
            logsettings(9) = 0
        End If
        If CheckBox11.Checked = True Then
            logsettings(10) = 1
        Else
            logsettings(10) = 0
        End If
        If CheckBox12.Checked = True Then
            logsettings(11) = 1
        Else
            logsettings(11) = 0
        End If
        If CheckBox13.Checked = True Then
            logsettings(12) = 1
        Else
            logsettings(12) = 0
        End If
        If CheckBox14.Checked = True Then
            logsettings(13) = 1
        Else
            logsettings(13) = 0
        End If
        If CheckBox15.Checked = True Then
            logsettings(14) = 1
        Else
            logsettings(14) = 0
        End If
        If CheckBox16.Checked = True Then
            logsettings(15) = 1
        Else
            logsettings(15) = 0
        End If
        If CheckBox17.Checked = True Then
            logsettings(16) = 1
        Else
            logsettings(16) = 0
        End If
        If CheckBox18.Checked = True Then
            logsettings(17) = 1
        Else
            logsettings(17) = 0
        End If
        If CheckBox19.Checked = True Then
            logsettings(18) = 1
        Else
            logsettings(18) = 0
        End If
        If CheckBox20.Checked = True Then
            logsettings(19) = 1
        Else
            logsettings(19) = 0
        End If
        If CheckBox21.Checked = True Then
            logsettings(20) = 1
        Else
            logsettings(20) = 0
        End If
        If CheckBox22.Checked = True Then
            logsettings(21) = 1
        Else
            logsettings(21) = 0
        End If
        If CheckBox23.Checked = True Then
            logsettings(22) = 1
        Else
            logsettings(22) = 0
        End If
        If CheckBox24.Checked = True Then
            logsettings(23) = 1
        Else
            logsettings(23) = 0
        End If

        ' StreamWriter opened with only a path replaces any existing logsettings.cfg rather than
        ' appending to it, and the text is encoded as UTF-8.
        Dim file As System.IO.StreamWriter
        file = New System.IO.StreamWriter(path + "/logsettings.cfg")

        file.WriteLine("{0,0}", "Logging parameters:")
        file.WriteLine("{0,0}", lograte)

        If CheckBox1.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox2.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox3.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox4.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox5.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox6.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox7.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox8.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox9.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox10.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox11.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox12.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox13.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox14.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox15.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox16.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox17.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox18.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox19.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox20.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox21.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox22.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox23.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        If CheckBox24.Checked = True Then
            file.WriteLine("{0,0}", "1")
        Else
            file.WriteLine("{0,0}", "0")
        End If

        ' Close flushes the buffered lines to disk and releases the file, so the settings are not
        ' on disk until this call runs.
        file.Close()
    End Sub
End Class
