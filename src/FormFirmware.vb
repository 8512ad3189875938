''' <summary>
''' Flashes a .hex file with avrdude to the Arduino on the port chosen in the main window.
''' </summary>
Public Class FormFirmware
    Inherits Form

    Private ReadOnly txbOutput As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}
    Private WithEvents btnFlash As New Button With {.Text = "Flash a .hex file...", .Dock = DockStyle.Bottom}
    ''' <summary>
    ''' WithEvents binds the handlers below to each new Process assigned in btnFlash_Click.
    ''' </summary>
    Private WithEvents avrdude As Process

    Public Sub New()
        Text = "Flash Arduino"
        ClientSize = New Size(560, 360)
        Controls.AddRange({txbOutput, btnFlash})
    End Sub

    Private Sub btnFlash_Click(sender As Object, e As EventArgs) Handles btnFlash.Click
        Dim port As String = CType(Owner, FormMain).cbbPorts.Text
        ' An empty port text means none is chosen in the main window, and no dialog is opened.
        If port = "" Then MsgBox(txt_PortNotSelected(LangIndex)) : Return
        Dim fd As New OpenFileDialog With {.Filter = "Intel HEX|*.hex"}
        If fd.ShowDialog() <> DialogResult.OK Then Return
        txbOutput.Clear()
        avrdude = New Process With {.EnableRaisingEvents = True}
        ' Arguments: arduino programmer, ATmega328P, 115200 baud, -D skips the chip erase, and -U
        ' writes the file to flash as Intel HEX; the path is quoted for spaces.
        avrdude.StartInfo = New ProcessStartInfo("avrdude", "-c arduino -p m328p -P " & port & " -b 115200 -D -U flash:w:""" & fd.FileName & """:i") With
            {.UseShellExecute = False, .CreateNoWindow = True, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Try
            ' If avrdude cannot be started, the error text is shown and the button stays enabled
            ' for another try.
            avrdude.Start()
        Catch ex As Exception
            AddOutput(ex.Message)
            Return
        End Try
        ' A disabled button marks a flash in progress; FormClosing and avrdude_Exited rely on it.
        btnFlash.Enabled = False
        ' Asynchronous reading can only begin after Start, and it feeds avrdude_DataReceived.
        avrdude.BeginOutputReadLine()
        avrdude.BeginErrorReadLine()
    End Sub

    ' avrdude writes its progress to stderr.
    Private Sub avrdude_DataReceived(sender As Object, e As DataReceivedEventArgs) Handles avrdude.OutputDataReceived, avrdude.ErrorDataReceived
        ' Data events arrive off the UI thread, hence Invoke; a Nothing line marks the end of a
        ' stream.
        If e.Data IsNot Nothing Then Invoke(New MethodInvoker(Sub() AddOutput(e.Data)))
    End Sub

    Private Sub avrdude_Exited(sender As Object, e As EventArgs) Handles avrdude.Exited
        ' Waiting again lets the last output lines come first.
        avrdude.WaitForExit()
        ' Exit code 0 counts as success; any other value is reported with its number.
        Dim code As Integer = avrdude.ExitCode
        Invoke(New MethodInvoker(Sub()
                                     AddOutput(If(code = 0, "Flashing done.", "avrdude failed, exit code " & code & "."))
                                     btnFlash.Enabled = True
                                 End Sub))
    End Sub

    Private Sub AddOutput(text As String)
        ' Must run on the UI thread; the handlers reach it through Invoke.
        txbOutput.AppendText(text & vbNewLine)
    End Sub

    Private Sub FormFirmware_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The window stays while avrdude runs, as its output and result come here.
        e.Cancel = Not btnFlash.Enabled
    End Sub

End Class
