''' <summary>
''' A form whose OK button click simply closes the form.
''' </summary>
Public Class frmEula

    Private Sub btOk_Click(sender As Object, e As EventArgs) Handles btOk.Click
        Me.Close()
    End Sub

End Class
