Imports CallaVan

''' <summary>
''' The main window as the program opens it, without a board.
''' </summary>
Public Class MainWindowTests
    Inherits Harness

    ''' <summary>
    ''' This is the colour the views use for the loaded path. The pixel counts below match it
    ''' exactly, by ARGB value.
    ''' </summary>
    Private ReadOnly pathBlue As Color = Color.Blue

    ''' <summary>
    ''' Writes the lines to the temp file callavan-path.nc and opens it through the file dialog,
    ''' whose name box Answering fills. Every call overwrites the same file.
    ''' </summary>
    Private Function LoadGcode(ParamArray lines() As String) As String
        Dim file As String = TempFile("path.nc", lines)
        Answering(AddressOf Main.btnFileOpen.PerformClick, file)
        Return file
    End Function

    <Fact>
    Public Sub OpensWithEnglishTextsAndBothViews()
        ' This is set before Open so that the credits form opens as it does on a first start.
        init.ShowDisclaimer = True
        Open()
        Assert.StartsWith("CallaVan", Main.Text)
        Assert.Equal("Send", Main.btnSend.Text)
        Assert.Equal(txt_SetON(0), Main.btnSpindle.Text)
        Assert.Equal(txt_SpindleRpm(0), Main.lblSpindle.Text)
        Assert.Equal("Status : Disconnected", Main.lblStatus.Text)
        Assert.Equal({"English", "Français"}, Main.cbbLanguage.Items.Cast(Of String)())
        ' Open defaults to machine 1, so the machine list shows index 1.
        Assert.Equal(1, Main.cbbMachine.SelectedIndex)
        Assert.NotNull(ViewXY.Image)
        Assert.NotNull(ViewAZ.Image)
        ' The disclaimer opens on a first start.
        Assert.Single(Application.OpenForms.OfType(Of FormCredits)())
    End Sub

    <Fact>
    Public Sub DisclaimerUntickedStaysClosed()
        init.ShowDisclaimer = True
        Open()
        Dim credits As FormCredits = Application.OpenForms.OfType(Of FormCredits)().Single()
        ' Unticking the box before closing must keep the disclaimer from opening on the next Open
        ' in the same run.
        AllControls(credits).OfType(Of CheckBox)().Single().Checked = False
        credits.Close()
        Main.Close()
        Open()
        Assert.Empty(Application.OpenForms.OfType(Of FormCredits)())
    End Sub

    <Fact>
    Public Sub MachineChoiceSetsTheAxesAndIsSaved()
        Open(machine:=1)
        ' Machine 1 has no A axis button. Hot wire (index 2) shows it with three axes, renames the
        ' spindle label and writes its configuration to init. Laser (index 0) drops to two axes
        ' and ticks M4.
        Assert.False(Main.btnAPos.Visible)
        Main.cbbMachine.SelectedIndex = 2
        Assert.True(Main.btnAPos.Visible)
        Assert.Equal(3, Main.grbl.nbAxis)
        Assert.Equal(txt_HotWirePower(0), Main.lblSpindle.Text)
        Assert.Equal(CNCconfig(2), init.CNCconfig)
        Main.cbbMachine.SelectedIndex = 0
        Assert.Equal(2, Main.grbl.nbAxis)
        Assert.True(Main.ckbM4.Checked)
    End Sub

    <Fact>
    Public Sub NoMachineChosenWarnsAtTheStart()
        ' With no machine configured, the test skips Open, which would set one, and shows the
        ' window itself. Pump gives the warning time to appear so that Answering can record it.
        init.CNCconfig = ""
        Main = New FormMain()
        Answering(Sub()
                      Main.Show()
                      Pump(0.5)
                  End Sub)
        Assert.Contains(txt_NoCNCconfiguration(0), Messages)
    End Sub

    <Fact>
    Public Sub LoadedFileDrawsItsPathInBothViews()
        Open(machine:=1)
        Dim emptyXY As Integer = CountPixels(ViewXY, pathBlue)
        Dim file As String = LoadGcode("G90 G0 X10 Y10 Z5", "M3 S1000", "G1 X40 Z-2 F500", "G2 X40 Y40 I0 J15",
                                       "G3 X10 Y40 I-15", "G91", "(relative)", "G1 X-5 Y-5", "G90", "", "G0 Z10",
                                       "X20", "g91", "g1 x5")
        Assert.Equal("callavan-path.nc", Main.lblFileName.Text)
        Assert.Equal(Path.GetDirectoryName(file), init.GCodeFolder)
        Dim pts = gcode.gcodeDraw
        ' The points by line are: G0 10,10,5; G1 40,10,-2; G2 40,40; G3 10,40. Relative -5,-5
        ' gives 5,35,-2, G0 Z10 gives 5,35,10, X20 keeps G0 and gives 20,35,10, and relative g1 x5
        ' gives 25,35,10.
        Assert.Equal({0, 1, 2, 3, 1, 0, 0, 1}, pts.Select(Function(p) p.G))
        ' An arc that leaves out J has J 0. Lines without a G or an axis word add no point; G91
        ' adds to the last point; in G90 a line keeps the axes it leaves out, G word or not; the
        ' mode words count in lowercase too.
        Assert.Equal(0.0F, pts(3).J)
        Assert.Equal(New Single() {5, 35, -2}, {pts(4).X, pts(4).Y, pts(4).Z})
        Assert.Equal(New Single() {5, 35, 10}, {pts(5).X, pts(5).Y, pts(5).Z})
        Assert.Equal(New Single() {20, 35, 10}, {pts(6).X, pts(6).Y, pts(6).Z})
        Assert.Equal(New Single() {25, 35, 10}, {pts(7).X, pts(7).Y, pts(7).Z})
        ' XY is compared with its count before loading, while AZ is only checked against a fixed
        ' 20 pixels.
        Assert.True(CountPixels(ViewXY, pathBlue) > emptyXY + 50)
        Assert.True(CountPixels(ViewAZ, pathBlue) > 20)
        ' A full circle with its centre above the start is drawn above the start.
        LoadGcode("G0 X100 Y100", "G2 X100 Y100 I0 J40")
        Dim bm As New Bitmap(ViewXY.Image)
        ' This is the screen point of X100 Y100, where sF is pixels per mm. X grows rightward from
        ' the margin dec plus the pan decX. Y grows upward from the bottom margin, so it is
        ' subtracted from the height.
        Dim x0 As Integer = CInt(Field(Of Integer)(Main, "decX") + Main.dec + 100 * Main.sF)
        Dim y0 As Integer = CInt(Field(Of Integer)(Main, "decY") + ViewXY.ClientSize.Height - Main.dec - 100 * Main.sF)
        ' The 40 mm radius in pixels. With J40 the centre lies r above the start, so the circle
        ' spans the rows from y0 - 2r down to y0.
        Dim r As Integer = CInt(40 * Main.sF)
        ' Counts the blue pixels in a 2r by 2r square centred on x0, whose first row is top.
        Dim blueFrom = Function(top As Integer) Enumerable.Range(x0 - r, 2 * r).Sum(Function(x) Enumerable.Range(top, 2 * r).Count(Function(y) bm.GetPixel(x, y).ToArgb() = pathBlue.ToArgb()))
        ' The square ending 4 pixels above the start must hold the circle, and the square starting
        ' 3 pixels below it must hold none. The gaps keep pixels right at the start point out of
        ' both counts.
        Assert.True(blueFrom(y0 - 2 * r - 3) > 20)
        Assert.Equal(0, blueFrom(y0 + 3))
    End Sub

    <Fact>
    Public Sub ZoomFitsThePathThenTheMachineArea()
        Open(machine:=1)
        LoadGcode("G0 X100 Y100", "G1 X120 Y110")
        ' This is the scale in pixels per mm that fits the machine area, kept to compare after
        ' zooming back out.
        Dim areaScale As Single = Main.sF
        Main.btnZoom.PerformClick()
        Assert.NotEqual("Zoom", Main.btnZoom.Tag)
        ' The 20 mm wide path now spans the view, less the margins.
        Assert.InRange(Main.sF * 20, ViewXY.ClientSize.Width - 2 * Main.dec - 2, ViewXY.ClientSize.Width)
        Dim decX As Integer = Field(Of Integer)(Main, "decX")
        ' The path's left edge, X100, lands on the left margin within one pixel, so decX now
        ' offsets those 100 mm.
        Assert.InRange(decX + Main.dec + 100 * Main.sF, Main.dec - 1, Main.dec + 1)
        Main.btnZoom.PerformClick()
        ' A second click restores the Zoom tag and the exact machine-area scale.
        Assert.Equal("Zoom", Main.btnZoom.Tag)
        Assert.Equal(areaScale, Main.sF)
    End Sub

    <Fact>
    Public Sub DraggingPansBothViewsFromWhereTheyAre()
        Open(machine:=1)
        ' The drag uses the real pointer, so the pan comes from the view's own mouse handlers.
        ' Moving 30 right and 10 up gives decX 30 and decY -10.
        Drag(ViewXY.PointToScreen(New Point(100, 100)), 30, -10)
        Assert.Equal({30, -10}, {Field(Of Integer)(Main, "decX"), Field(Of Integer)(Main, "decY")})
        ' The next drag, in the other view, pans on from there; on 2 axes it moves Z vertically.
        Drag(ViewAZ.PointToScreen(New Point(100, 100)), 20, 15)
        ' decX adds the second 20 to the first 30, and decY keeps -10.
        Assert.Equal({50, -10, 15}, {Field(Of Integer)(Main, "decX"), Field(Of Integer)(Main, "decY"), Field(Of Integer)(Main, "decZ")})
    End Sub

    <Fact>
    Public Sub ResizeScalesTheControls()
        Open()
        Dim w As Integer = Main.btnSend.Width, size As Single = Main.btnSend.Font.Size
        Main.Width = CInt(Main.Width * 1.5)
        Main.Height = CInt(Main.Height * 1.5)
        ' Pump lets the resize handlers run before measuring. The 1.4 to 1.6 range allows for
        ' rounding around the 1.5 factor.
        Pump(0.2)
        Assert.InRange(Main.btnSend.Width, CInt(w * 1.4), CInt(w * 1.6))
        Assert.True(Main.btnSend.Font.Size > size)
    End Sub

    <Fact>
    Public Sub SettingsComeBackAfterSaveAndAFreshLoad()
        Open()
        ' A right press on a jog button asks for its step in an input box, which Answering fills
        ' with 2.5.
        Answering(Sub() Raise(Main.btnJog1, "MouseDown", Press(MouseButtons.Right)), "2.5")
        Main.ckbKeepTrace.Checked = True
        Main.txbFeedRate.Text = "7"
        ' With feed ratio 3, the 7 typed above reads back as a feed of 700 after the reload, that
        ' is 7 × 100.
        Main.btnFeedRatio3.PerformClick()
        Main.Close()
        init.Language = "fr"
        init.Save()
        ' A fresh load, as at the next start.
        init.jog(0) = 0
        init.Language = "en"
        ' Rerunning both type initializers reloads init from the file and the texts for fr, as a
        ' new start would.
        GetType(init).TypeInitializer.Invoke(Nothing, Nothing)
        GetType(Language).TypeInitializer.Invoke(Nothing, Nothing)
        Try
            Assert.Equal(2.5F, init.jog(0))
            Open()
            Assert.Equal("2.5", Main.btnJog1.Text)
            Assert.True(Main.ckbKeepTrace.Checked)
            Assert.Equal("7", Main.txbFeedRate.Text)
            Assert.Equal(700.0F, Main.FeedRate)
            Assert.Equal(1, LangIndex)
            Assert.Equal("Efface", Main.btnClear.Text)
            Assert.Equal(txt_SetON(1), Main.btnSpindle.Text)
        Finally
            ' The Harness constructor resets only init, so English is restored here for the tests
            ' that follow.
            init.Language = "en"
            SetLang(0)
        End Try
    End Sub

End Class
