''' <summary>
''' The licence state. No key is made or taken here.
''' </summary>
Public Class FormRegister
    Inherits Form

    Private WithEvents btnOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "Licence"
        ClientSize = New Size(300, 100)
        Dim lblState As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
        ' ApplicationIU picks the text, and the no-licence message is read at LangIndex, so it
        ' keeps the language in force when the form is built.
        lblState.Text = If(ApplicationIU, "Licensed", txt_NoLicence(LangIndex))
        Controls.AddRange({lblState, btnOK})
        ' Pressing Enter triggers btnOK, which closes the form.
        AcceptButton = btnOK
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Close()
    End Sub

End Class
