''' <summary>
''' The main window: an MDI container whose menu opens each window of the program, one of each at
''' a time, and which hears what those windows change.
''' </summary>
Public Class injbase

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ' Each child is held while it is open; its close event sets it back to Nothing so the menu
    ' opens a new one.
    Private WithEvents loadsitesform As loadsites
    Private WithEvents loggingoptionsform As loggingoptions
    Private WithEvents excelform As excel

    ''' <summary>
    ''' Shows a child inside this window, or brings it to the front when it is already open.
    ''' </summary>
    Private Sub showchild(ByVal child As Form)
        child.MdiParent = Me
        child.Show()
        child.BringToFront()
    End Sub

    Private Sub MenuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuExit.Click
        Close()
    End Sub

    Private Sub MenuLoadSites_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLoadSites.Click
        If loadsitesform Is Nothing Then loadsitesform = New loadsites
        showchild(loadsitesform)
    End Sub
    Private Sub closedloadsites() Handles loadsitesform.closedform
        loadsitesform = Nothing
    End Sub

    Private Sub MenuLoggingOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLoggingOptions.Click
        If loggingoptionsform Is Nothing Then loggingoptionsform = New loggingoptions
        showchild(loggingoptionsform)
    End Sub
    Private Sub closedloggingoptions() Handles loggingoptionsform.closedform
        loggingoptionsform = Nothing
    End Sub

    Private Sub MenuExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuExcel.Click
        If excelform Is Nothing Then excelform = New excel
        showchild(excelform)
    End Sub
    Private Sub closedexcel() Handles excelform.ClosedForm
        excelform = Nothing
    End Sub

End Class
