Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs every window of the tests on one thread with its own message loop, as the program runs
''' them, and answers the modal dialogs the windows open.
''' </summary>
Public Module Ui

    Private host As Form
    Private main As Injection_Tuner.injbase

    Private Sub startthread()
        Dim ready As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                host = New Form
                                host.CreateControl()
                                Dim handle = host.Handle
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        ready.WaitOne()
    End Sub

    ''' <summary>
    ''' Runs action on the window thread and passes on what it throws.
    ''' </summary>
    Public Sub Run(ByVal action As Action)
        If host Is Nothing Then startthread()
        Dim failure As Exception = Nothing
        host.Invoke(New MethodInvoker(Sub()
                                          Try
                                              action()
                                          Catch ex As Exception
                                              failure = ex
                                          End Try
                                      End Sub))
        If failure IsNot Nothing Then Throw New Exception("on the window thread", failure)
    End Sub

    ''' <summary>
    ''' The main window with no ECU, started once and shared by the tests.
    ''' </summary>
    Public Function Program() As Injection_Tuner.injbase
        If main Is Nothing OrElse main.IsDisposed Then main = Start(Nothing)
        Return main
    End Function

    ''' <summary>
    ''' Starts a main window as the program starts, its port setting naming port (none when
    ''' Nothing), and answers what it says at start, which said gets.
    ''' </summary>
    Public Function Start(ByVal port As String, Optional ByVal said As List(Of String) = Nothing) As Injection_Tuner.injbase
        ' The windows load their images from beside the program, here the test host.
        IO.Directory.CreateDirectory(Beside("images"))
        For Each image In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "images"))
            IO.File.Copy(image, IO.Path.Combine(Beside("images"), IO.Path.GetFileName(image)), True)
        Next
        IO.File.Delete(Beside("ecuport.cfg"))
        If port IsNot Nothing Then IO.File.WriteAllLines(Beside("ecuport.cfg"), {"ECU port:", port})
        Dim window As Injection_Tuner.injbase = Nothing
        Dim captions = Answering(Sub()
                                     window = New Injection_Tuner.injbase
                                     window.Show()
                                 End Sub)
        If said IsNot Nothing Then said.AddRange(captions)
        IO.File.Delete(Beside("ecuport.cfg"))
        Return window
    End Function

    ''' <summary>
    ''' Opens a window from a main window's menu and returns it.
    ''' </summary>
    Public Function Open(Of T As Form)(ByVal item As ToolStripMenuItem) As T
        Dim found As T = Nothing
        Run(Sub()
                Dim top As ToolStripItem = item
                While top.OwnerItem IsNot Nothing : top = top.OwnerItem : End While
                item.PerformClick()
                found = top.Owner.FindForm().MdiChildren.OfType(Of T)().Single()
            End Sub)
        Return found
    End Function

    ''' <summary>
    ''' Lets the window thread work for a while, so its timers and threads move on.
    ''' </summary>
    Public Sub Wait(ByVal milliseconds As Integer)
        Dim until As Date = Date.Now.AddMilliseconds(milliseconds)
        While Date.Now < until
            Run(Sub() Application.DoEvents())
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Runs action on the window thread and answers each modal dialog it opens with answer,
    ''' which gets the dialog; returns the captions of the dialogs answered.
    ''' </summary>
    Public Function Answering(ByVal action As Action, Optional ByVal answer As Action(Of Form) = Nothing) As List(Of String)
        Dim captions As New List(Of String)
        Run(Sub()
                Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
                AddHandler timer.Tick, Sub()
                                           For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
                                               If dialog.Modal AndAlso dialog.Visible Then
                                                   captions.Add(dialog.Text)
                                                   If answer Is Nothing Then dialog.Close() Else answer(dialog)
                                               End If
                                           Next
                                       End Sub
                timer.Start()
                Try
                    action()
                Finally
                    timer.Dispose()
                End Try
            End Sub)
        Return captions
    End Function

    ''' <summary>
    ''' An answer for a file dialog: types path as the file name and presses Open or Save.
    ''' </summary>
    Public Function ChooseFile(ByVal path As String) As Action(Of Form)
        Return Sub(dialog)
                   Dim name = dialog.Controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                   name.Text = path
                   dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' The named control of a window, found by its designer name.
    ''' </summary>
    Public Function Box(Of T As Control)(ByVal window As Control, ByVal name As String) As T
        Return CType(window.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>
    ''' A file beside the program, where the windows look for theirs: under dotnet test that is the
    ''' test host's folder.
    ''' </summary>
    Public Function Beside(ByVal name As String) As String
        Return IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), name)
    End Function

    ''' <summary>
    ''' Raises one of a control's events as Windows would, through its protected On method.
    ''' </summary>
    Public Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        Run(Sub() GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {e}))
    End Sub

    ''' <summary>
    ''' A key pressed in a window, which has it first (KeyPreview) as the program's windows do.
    ''' </summary>
    Public Sub Press(ByVal window As Form, ByVal key As Keys)
        Raise(window, "OnKeyDown", New KeyEventArgs(key))
    End Sub

End Module
