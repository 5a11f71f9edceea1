''' <summary>
''' About box whose register button opens the registration dialog modally, only while unregistered,
''' and disposes it afterwards.
''' </summary>
Public Class FormAbout

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click

        If Not FormMain.Registered Then
            Dim frm As Form = New FormRegistration
            frm.ShowDialog()
            FormMain.DisposeFormAndEmptySpace(frm)
        End If

    End Sub

End Class
