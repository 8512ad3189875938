''' <summary>
''' The program's name and version, and the disclaimer shown at the start.
''' </summary>
Public Class FormCredits
    Inherits Form

    Private WithEvents ckbShowDisclaimer As New CheckBox With {.Text = "Show at start", .Dock = DockStyle.Bottom}
    Private WithEvents btnOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "Credits"
        ClientSize = New Size(420, 220)
        Dim lblInfo As New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(10)}
        lblInfo.Text = Application.ProductName & " " & Application.ProductVersion & vbNewLine & vbNewLine &
            "Drives a Grbl board (laser, mill, 4-axis hot wire). The machine moves as it is told: " &
            "check every file and setting before you run it, and keep clear of the tool. " &
            "The program comes without any warranty; you use it at your own risk."
        ' If the stored setting is true, this assignment raises CheckedChanged, which saves the
        ' same value once more.
        ckbShowDisclaimer.Checked = init.ShowDisclaimer
        ' The Fill label is added first, so it gets only the space left by the two bottom-docked
        ' controls; btnOK, added last, sits lowest.
        Controls.AddRange({lblInfo, ckbShowDisclaimer, btnOK})
        AcceptButton = btnOK
    End Sub

    Private Sub ckbShowDisclaimer_CheckedChanged(sender As Object, e As EventArgs) Handles ckbShowDisclaimer.CheckedChanged
        ' Each toggle is saved at once, so the choice holds even if the window is closed without
        ' OK.
        init.ShowDisclaimer = ckbShowDisclaimer.Checked
        init.Save()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Close()
    End Sub

End Class
