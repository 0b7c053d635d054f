Public Class GetAdresses

    ''' <summary>
    ''' Hands the typed hex range to the main form, where readcontroller reads it.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click

        Atmel_ISP.setreadstartadress(Val("&H" + StartBox.Text))
        Atmel_ISP.setreadendadress(Val("&H" + EndBox.Text))
        Atmel_ISP.setreadisdone(True)
        Me.Close()

    End Sub

    ' Adressbutton_Click disabled the button while this form is open.
    Private Sub GetAdresses_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Atmel_ISP.Adressbutton.Enabled = True

    End Sub
End Class
