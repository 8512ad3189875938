''' <summary>
''' Edits the loaded G-code file; saving loads it again and redraws the tool path.
''' </summary>
Public Class FormFileEdit
    Inherits Form

    ''' <summary>
    ''' WordWrap off keeps one G-code line per text line, and MaxLength lifts the default text limit
    ''' so long files are not cut.
    ''' </summary>
    Private ReadOnly txbGcode As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .MaxLength = Integer.MaxValue, .Font = New Font(FontFamily.GenericMonospace, 9)}
    Private WithEvents btnSave As New Button With {.Text = "Save", .Dock = DockStyle.Bottom}

    Public Sub New()
        ClientSize = New Size(480, 560)
        Controls.AddRange({txbGcode, btnSave})
    End Sub

    Private Sub FormFileEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Owner must be the FormMain; any other owner or none makes this line throw.
        Dim fileName As String = CType(Owner, FormMain).FileName
        Text = If(fileName = "", "G-code", Path.GetFileName(fileName))
        ' With no file loaded there is nothing to edit or save.
        btnSave.Enabled = File.Exists(fileName)
        ' The file is read as lines and shown unchanged, so Save writes back exactly what is
        ' displayed.
        If btnSave.Enabled Then txbGcode.Lines = File.ReadAllLines(fileName)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim main As FormMain = CType(Owner, FormMain)
        ' Nothing is written while a file is running on the board.
        If main.grbl.FileRunning Then MsgBox(txt_InWork(LangIndex)) : Return
        Try
            ' On any write failure the message is shown and nothing is reloaded or redrawn.
            File.WriteAllLines(main.FileName, txbGcode.Lines)
        Catch
            MsgBox(txt_FileWriteError(LangIndex), MsgBoxStyle.Exclamation)
            Return
        End Try
        ' The saved file is loaded again, then the tool path is extracted and both views redrawn,
        ' in this order.
        main.grbl.LoadFile(main.FileName)
        gcode.ExtractToolPath()
        main.DrawToolPathXY()
        main.DrawToolPathAZ()
    End Sub

End Class
