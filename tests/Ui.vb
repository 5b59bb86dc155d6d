Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs every window of the tests on one thread with its own message loop, as the program runs
''' them, and answers the modal dialogs the windows open.
''' </summary>
Public Module Ui

    Private host As Form
    Private main As Injection_Tuner.injbase

    Private Sub start()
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
        If host Is Nothing Then start()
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
    ''' The main window, started once as the program starts it.
    ''' </summary>
    Public Function Program() As Injection_Tuner.injbase
        Run(Sub()
                If main Is Nothing OrElse main.IsDisposed Then
                    ' The windows load their images from beside the program, here the test host.
                    For Each image In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "images"))
                        IO.Directory.CreateDirectory(Beside("images"))
                        IO.File.Copy(image, IO.Path.Combine(Beside("images"), IO.Path.GetFileName(image)), True)
                    Next
                    main = New Injection_Tuner.injbase
                    main.Show()
                End If
            End Sub)
        Return main
    End Function

    ''' <summary>
    ''' Opens a window from the main window's menu and returns it.
    ''' </summary>
    Public Function Open(Of T As Form)(ByVal item As ToolStripMenuItem) As T
        Dim found As T = Nothing
        Run(Sub()
                item.PerformClick()
                found = main.MdiChildren.OfType(Of T)().Single()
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
