''' <summary>
''' Modal message box. The ShowDialog overload puts the text in the caption and shows the form,
''' doing nothing if it is already visible. Each button sets DialogResult and closes.
''' </summary>
Public Class frmMsgBox
    Public Overloads Sub ShowDialog(ByVal msgText As String)
        If Visible = True Then
            Exit Sub
        End If
        caption.Text = msgText
        ShowDialog()
    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

End Class
