Imports System.Windows.Forms

Public Class fuel1sites
    Inherits CollectionBase
    Private ReadOnly HostForm As Form

    ' Create and position a new TextBox control
    Public Function AddNewButton() As TextBox
        Dim btnNew As New TextBox()
        ' Added first so Count includes this box, and Tag gets its 1-based position.
        List.Add(btnNew)
        HostForm.Controls.Add(btnNew)
        Dim column As Integer = (Count - 1) Mod 15
        ' Subtracting 0.49 before rounding makes this a floor: boxes 1-15 give row 0, box 16 gives
        ' row 1 at Top 292.
        Dim row As Integer = CInt((Count - 1) / 15 - 0.49)
        btnNew.Width = 40
        btnNew.Height = 20
        btnNew.Top = 314 - row * 22
        btnNew.Left = 116 + column * 42
        btnNew.Tag = Count
        Return btnNew

    End Function

    ' The constructor for btnNew class that takes the host
    ' Form as the input parameter
    Public Sub New(ByVal host As Form)
        HostForm = host
        AddNewButton() ''The collection starts with one text box
    End Sub

    ' A read-only property that allows indexing into the current
    ' collection of dynamically added btnNew controls
    Default Public ReadOnly Property Item(ByVal Index As Integer) As TextBox
        Get
            Return CType(List(Index), TextBox)
        End Get
    End Property

    ' A method that will be used to remove the last
    ' control in the current list and remove it from the
    ' host Form
    Public Sub Remove()
        If Count > 0 Then


            ' Item reads from the list, so the control must leave the form before its entry.
            HostForm.Controls.Remove(Item(Count - 1))
            List.RemoveAt(Count - 1)
        End If
    End Sub

    ' Click event handler for btnNew controls added in the run time
    Public Sub ClickHandler(ByVal sender As Object, ByVal e As EventArgs)
        MessageBox.Show("you have clicked button " & CStr(CType(sender, Button).Tag))
    End Sub

End Class
