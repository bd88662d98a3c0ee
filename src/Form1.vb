''' <summary>
''' On load, titles the window with InitIRACS's result for the command-line number and window
''' handle.
''' </summary>
Public Class Form1
    Inherits Form

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load
        Text = "InitIRACS " & InitIRACS(CInt(Val(Command())), Handle.ToInt32())
    End Sub
End Class
