''' <summary>
''' Checks that a menu item brings back the window it already opened, opens a fresh one once that
''' closes, and that the logging and export items open their windows.
''' </summary>
Public Class ProgramTests

    <Fact>
    Public Sub MenuOpensEachWindowOnce()
        Dim main = Program()
        Dim sites = Open(Of Injection_Tuner.loadsites)(main.MenuLoadSites)
        Assert.Same(sites, Open(Of Injection_Tuner.loadsites)(main.MenuLoadSites))
        Run(Sub() sites.Close())
        Assert.NotSame(sites, Open(Of Injection_Tuner.loadsites)(main.MenuLoadSites))
        Open(Of Injection_Tuner.loggingoptions)(main.MenuLoggingOptions)
        Open(Of Injection_Tuner.excel)(main.MenuExcel)
    End Sub

End Class
