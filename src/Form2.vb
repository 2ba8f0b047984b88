''' <summary>
''' Empty form whose Load handler does nothing; it holds no logic.
''' </summary>
Public Class Form2
    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

End Class
