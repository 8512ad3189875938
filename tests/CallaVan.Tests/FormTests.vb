Imports CallaVan

''' <summary>
''' The secondary forms and the manual, as FormMain's buttons open them.
''' </summary>
Public Class FormTests
    Inherits Harness

    ''' <summary>
    ''' Single throws unless exactly one form of type T is open, so each call also checks that the
    ''' click opened its window once and not twice.
    ''' </summary>
    Private Shared Function OpenOne(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().Single()
    End Function

    ' An Intel HEX record with its checksum.
    Private Shared Function HexRecord(address As Integer, type As Integer, data As Byte()) As String
        ' The record header holds the data length, then the address as high byte and low byte,
        ' then the record type. CByte throws for more than 255 data bytes or an address above
        ' &HFFFF.
        Dim bytes() As Byte = {CByte(data.Length), CByte(address >> 8), CByte(address And &HFF), CByte(type)}
        bytes = bytes.Concat(data).ToArray()
        ' Mod binds tighter than the minus, so this subtracts the byte sum mod 256 from 256. The
        ' outer Mod turns 256 into 0 when the sum is a multiple of 256. For HexRecord(0, 1, {})
        ' the sum is 1, the check byte is 255, and the record is ":00000001FF".
        Dim check As Byte = CByte((256 - bytes.Sum(Function(b) CInt(b)) Mod 256) Mod 256)
        Return ":" & String.Concat(bytes.Concat({check}).Select(Function(b) b.ToString("X2")))
    End Function

    <Fact>
    Public Sub SettingsNeedThePortThenListAndSetTheBoards()
        Open()
        Main.btnSetting.PerformClick()
        ' Without an open port, the click only sets the alert, and no settings window may appear.
        Assert.True(Until(Function() Main.lblAlert.Text = txt_PortNotOpen(0)))
        Assert.Empty(Application.OpenForms.OfType(Of FormSettings)())
        Connect()
        Main.btnSetting.PerformClick()
        Dim frm As FormSettings = OpenOne(Of FormSettings)()
        Dim list As ListView = AllControls(frm).OfType(Of ListView)().Single()
        ' The row is looked up anew on each call. The assertions after Set therefore read whatever
        ' item the list holds then, not one kept from before.
        Dim row As Func(Of ListViewItem) = Function() list.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "$130")
        Assert.Equal("200.000", row().SubItems(1).Text)
        row().Selected = True
        AllControls(frm).OfType(Of TextBox)().Single().Text = "321.5"
        AllControls(frm).OfType(Of Button)().Single(Function(b) b.Text = "Set").PerformClick()
        ' The board keeps three decimals, so the list shows what it read back.
        Assert.Equal("321.500", row().SubItems(1).Text)
        Assert.Equal("321.500", Main.grbl.Settings(130))
    End Sub

    <Fact>
    Public Sub FileEditSavesAndRedrawsButNotWhileRunning()
        Open()
        ' Both moves stay short so that the edited path, which reaches 150,150, draws clearly more
        ' blue pixels than this one.
        Dim file As String = TempFile("edit.nc", "G0 X10 Y10", "G1 X20 Y10 F500")
        Try
            Answering(AddressOf Main.btnFileOpen.PerformClick, file)
            Dim before As Integer = CountPixels(ViewXY, Color.Blue)
            Main.btnFileEdit.PerformClick()
            Dim frm As FormFileEdit = OpenOne(Of FormFileEdit)()
            Dim box As TextBox = AllControls(frm).OfType(Of TextBox)().Single()
            Assert.Equal({"G0 X10 Y10", "G1 X20 Y10 F500"}, box.Lines)
            box.Lines = {"G0 X10 Y10", "G1 X150 Y10 F500", "G1 X150 Y150"}
            ' The form's only button saves, and it runs under Answering so that any box or dialog
            ' the save raises gets answered.
            Answering(AddressOf AllControls(frm).OfType(Of Button)().Single().PerformClick)
            Assert.Equal({"G0 X10 Y10", "G1 X150 Y10 F500", "G1 X150 Y150"}, IO.File.ReadAllLines(file))
            Dim last = gcode.gcodeDraw.Last()
            Assert.Equal(New Single() {150, 150}, {last.X, last.Y})
            ' More than 100 new blue pixels shows that the views were redrawn from the edit, not
            ' just that the file was written.
            Assert.True(CountPixels(ViewXY, Color.Blue) > before + 100)
            frm.Close()
            ' With a file marked as running, the edit window must stay closed and only the in-work
            ' alert may appear. Finally clears the flag even when an assertion fails.
            Main.grbl.FileRunning = True
            Main.btnFileEdit.PerformClick()
            Assert.True(Until(Function() Main.lblAlert.Text = txt_InWork(0)))
            Assert.Empty(Application.OpenForms.OfType(Of FormFileEdit)())
        Finally
            Main.grbl.FileRunning = False
        End Try
    End Sub

    <Fact>
    Public Sub RegisterShowsNoLicenceAndTakesNoKey()
        Open()
        Main.btnRegister.PerformClick()
        Dim frm As FormRegister = OpenOne(Of FormRegister)()
        Assert.Contains(AllControls(frm).OfType(Of Label)(), Function(l) l.Text = txt_NoLicence(0))
        Assert.Empty(AllControls(frm).OfType(Of TextBox)())
    End Sub

    <Fact>
    Public Sub FlashingIsRefusedWhileConnected()
        Open()
        Connect()
        ' While connected to the board, the flash button must refuse with a message and open no
        ' firmware window.
        Answering(AddressOf Main.btnFlashArduino.PerformClick)
        Assert.Contains(txt_DisconnectFirst(0), Messages)
        Assert.Empty(Application.OpenForms.OfType(Of FormFirmware)())
    End Sub

    <Fact>
    Public Sub FlashesAHexFileToTheBoard()
        Open()
        ' The board is started but its port is not opened, unlike in Connect, so the firmware
        ' window gets a free port.
        Dim port As String = StartBoard()
        ' A click on the port list refreshes its items, so the new port is among them before it is
        ' selected.
        Raise(Main.cbbPorts, "Click")
        Main.cbbPorts.SelectedItem = port
        Main.btnFlashArduino.PerformClick()
        Dim frm As FormFirmware = OpenOne(Of FormFirmware)()
        ' The three data records of 16, 16 and 4 bytes sit at consecutive addresses. The
        ' end-of-file record, of type 1 with no data, follows them.
        Dim hex As String = TempFile("fw.hex",
            HexRecord(0, 0, Enumerable.Range(0, 16).Select(Function(i) CByte(i)).ToArray()),
            HexRecord(&H10, 0, Enumerable.Range(16, 16).Select(Function(i) CByte(i * 3)).ToArray()),
            HexRecord(&H20, 0, {&HC, &H94, &H5C, 0}),
            HexRecord(0, 1, {}))
        ' Answering fills the file dialog with the hex path and presses its Open button.
        Answering(AddressOf AllControls(frm).OfType(Of Button)().Single().PerformClick, hex)
        Dim output As TextBox = AllControls(frm).OfType(Of TextBox)().Single()
        ' Flashing gets up to 30 s here instead of the usual 10. On failure, the whole output text
        ' becomes the assertion message.
        Assert.True(Until(Function() output.Text.Contains("Flashing done."), 30), output.Text)
        ' 36 is the data of the three records: 16 + 16 + 4 bytes.
        Assert.Contains("36 bytes of flash verified", output.Text)
    End Sub

    <Fact>
    Public Sub ManualNeedsExplorer()
        Open()
        ' With the normal PATH the manual opens, so no NoFile message is counted.
        Answering(AddressOf Main.btnUserManual.PerformClick)
        Assert.DoesNotContain(txt_NoFile(0), Messages)
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        Try
            ' With PATH cut to the two system directories, the manual cannot be opened and the
            ' NoFile message must appear. Finally puts PATH back even if the click throws, since
            ' the variable belongs to the whole test process.
            Environment.SetEnvironmentVariable("PATH", "/usr/bin:/bin")
            Answering(AddressOf Main.btnUserManual.PerformClick)
        Finally
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
        Assert.Contains(txt_NoFile(0), Messages)
    End Sub

End Class
