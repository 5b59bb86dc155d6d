''' <summary>
''' A cell of the map grids. The windows use nothing beyond a TextBox's members.
''' </summary>
Public Class sites
    Inherits System.Windows.Forms.TextBox
End Class
