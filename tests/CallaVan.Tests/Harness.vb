Imports System.Reflection

''' <summary>
''' Drives FormMain as a user would: opens it as the program does, answers its dialogs, and
''' starts a board stand-in behind a virtual serial port.
''' </summary>
Public MustInherit Class Harness
    Implements IDisposable

    ' Texts of the message boxes that the answering closed.
    Protected ReadOnly Messages As New List(Of String)
    Protected Main As CallaVan.FormMain
    Private board As Process

    ' The two views, which FormMain keeps private.
    Protected ReadOnly Property ViewXY As PictureBox
        Get
            Return CType(Main.Controls("ptbXY"), PictureBox)
        End Get
    End Property

    Protected ReadOnly Property ViewAZ As PictureBox
        Get
            Return CType(Main.Controls("ptbAZ"), PictureBox)
        End Get
    End Property

    ''' <summary>
    ''' Each test starts as a first start does, with none of the settings that an earlier test or
    ''' run saved.
    ''' </summary>
    Public Sub New()
        File.Delete(CStr(GetType(CallaVan.init).GetField("FilePath", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)))
        GetType(CallaVan.init).TypeInitializer.Invoke(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Opens the main window on a machine (0 laser, 1 mill, 2 hot wire) and an MCU.
    ''' </summary>
    Protected Sub Open(Optional machine As Integer = 1, Optional mcu As Integer = 0)
        ' The drawn path is the module's, and a new start has none.
        CallaVan.gcode.gcodeMotion = Nothing
        CallaVan.gcode.gcodeDraw = Nothing
        CallaVan.init.CNCconfig = CallaVan.CNCconfig(machine)
        CallaVan.init.MCUconfig = CallaVan.MCUconfig(mcu)
        Main = New CallaVan.FormMain()
        Answering(Sub()
                      Main.Show()
                      ' The demo notice keeps the window from input until it is closed.
                      Until(Function() Messages.Contains(CallaVan.txt_NoLicence(0)))
                      Pump(0.3)
                  End Sub)
    End Sub

    ''' <summary>
    ''' Runs an action while message boxes are closed and input or file dialogs get text and OK.
    ''' </summary>
    Protected Sub Answering(action As Action, Optional text As String = Nothing)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub() AnswerModal(text)
        t.Start()
        Try
            action()
        Finally
            t.Dispose()
        End Try
    End Sub

    Private Sub AnswerModal(text As String)
        ' A box built on another thread is left open, so that no message is counted from there.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso Not x.InvokeRequired).ToList()
            Dim msg As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If msg IsNot Nothing Then
                Messages.Add(CStr(msg.GetValue(f)))
                f.Close()
                Continue For
            End If
            Dim box As Control = AllControls(f).FirstOrDefault(Function(c) TypeOf c Is TextBox OrElse TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)
            If text IsNot Nothing AndAlso box IsNot Nothing Then box.Text = text
            AllControls(f).OfType(Of Button)().First(Function(b) {"OK", "Open", "Save"}.Contains(b.Text)).PerformClick()
        Next
    End Sub

    Protected Shared Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(k) {k}.Concat(AllControls(k)))
    End Function

    ''' <summary>
    ''' Lets the window work for a while.
    ''' </summary>
    Protected Shared Sub Pump(seconds As Double)
        CallaVan.MyExtensions.Wait(seconds)
    End Sub

    ''' <summary>
    ''' Pumps until the condition holds, for 10 s at most.
    ''' </summary>
    Protected Shared Function Until(condition As Func(Of Boolean), Optional seconds As Double = 10) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until condition()
            If sw.Elapsed.TotalSeconds > seconds Then Return False
            Pump(0.05)
        Loop
        Return True
    End Function

    Protected Shared Function Field(Of T)(target As Object, name As String) As T
        Return CType(target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(target), T)
    End Function

    ''' <summary>
    ''' Raises an event of a control, such as "Click" or "MouseDown", as the user would.
    ''' </summary>
    Protected Shared Sub Raise(c As Control, eventName As String, Optional e As EventArgs = Nothing)
        GetType(Control).GetMethod("On" & eventName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {If(e, EventArgs.Empty)})
    End Sub

    Protected Shared Function Press(Optional button As MouseButtons = MouseButtons.Left, Optional x As Integer = 0, Optional y As Integer = 0) As MouseEventArgs
        Return New MouseEventArgs(button, 1, x, y, 0)
    End Function

    ''' <summary>
    ''' Drags with the real pointer (xdotool), from a point on the screen by dx, dy.
    ''' </summary>
    Protected Shared Sub Drag(from As Point, dx As Integer, dy As Integer)
        Dim xdo As Process = Process.Start("xdotool", String.Format("mousemove {0} {1} sleep 0.2 mousedown 1 sleep 0.2 mousemove {2} {3} sleep 0.2 mousemove {4} {5} sleep 0.2 mouseup 1",
                                           from.X, from.Y, from.X + dx \ 2, from.Y + dy \ 2, from.X + dx, from.Y + dy))
        Until(Function() xdo.HasExited)
        Pump(0.3)
    End Sub

    ''' <summary>
    ''' Counts the pixels of a colour in a view.
    ''' </summary>
    Protected Shared Function CountPixels(view As PictureBox, color As Color) As Integer
        Dim bm As New Bitmap(view.Image)
        Dim n As Integer = 0
        For x As Integer = 0 To bm.Width - 1
            For y As Integer = 0 To bm.Height - 1
                If bm.GetPixel(x, y).ToArgb() = color.ToArgb() Then n += 1
            Next
        Next
        Return n
    End Function

    Protected Shared Function TempFile(name As String, ParamArray lines() As String) As String
        Dim p As String = Path.Combine(Path.GetTempPath(), "callavan-" & name)
        File.WriteAllLines(p, lines)
        Return p
    End Function

    ''' <summary>
    ''' Starts the board stand-in behind a virtual serial port that the port list shows, one of
    ''' this test run's own, so that a run beside it cannot take the port's link.
    ''' </summary>
    Protected Function StartBoard(Optional axes As Integer = 3) As String
        Dim port As String = If(Environment.GetEnvironmentVariable("GRBL_TEST_PORT"), "/dev/ttyUSB" & Process.GetCurrentProcess().Id)
        Dim exe As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "board", "GrblBoard.exe"))
        If File.Exists(port) OrElse Directory.Exists(port) Then File.Delete(port)
        board = Process.Start(New ProcessStartInfo("socat", "pty,link=" & port & ",raw,echo=0 ""EXEC:mono " & exe & " --axes " & axes & """") With {.UseShellExecute = False})
        Assert.True(Until(Function() File.Exists(port)))
        Return port
    End Function

    ''' <summary>
    ''' Picks the board's port and MCU and clicks Connect.
    ''' </summary>
    Protected Sub Connect(Optional axes As Integer = 3)
        Dim port As String = StartBoard(axes)
        Raise(Main.cbbPorts, "Click")
        Main.cbbPorts.SelectedItem = port
        Answering(AddressOf Main.btnOpenPort.PerformClick)
        Assert.True(Until(Function() Main.lblStatus.Text.Contains("Idle")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.InvokeRequired Then f.BeginInvoke(New MethodInvoker(AddressOf f.Close)) Else f.Close()
        Next
        ' socat ends the board and removes its port link on SIGTERM.
        If board IsNot Nothing AndAlso Not board.HasExited Then Process.Start("kill", board.Id.ToString()).WaitForExit()
        Pump(0.2)
    End Sub

End Class
