''' <summary>
''' Form class whose only member is a label click handler with an empty body.
''' </summary>
Public Class FrmStartSettings
    Private Sub Label1_Click(sender As Object, e As EventArgs)

    End Sub
End Class
