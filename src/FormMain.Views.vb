' Draws and navigates two machine views: a top view in ptbXY and a side view in ptbAZ that shows A
' against Z when nbAxis is 3 and X against Z otherwise. Both views map a value v to pixels as dec
' plus an offset plus v times sF, with the vertical axis flipped so larger values sit higher. sF
' and decX are shared by both views, and so is decY on 3 axes, while decZ only places the X/Z side
' view. Zooming through FitViews and mouse dragging only change these shared values and then
' redraw both views. The tool marker routines draw on the latest view bitmap or on a copy of it.
Imports System.Threading
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pixel size of the side-view bitmap; FitViews scales the h and z ranges to it, and the grid
    ''' loops use it as the drawing extent.
    ''' </summary>
    Private wAZ As Integer
    Private hAZ As Integer

    ''' <summary>
    ''' Mouse location at the last button press in each view; a drag is measured from it.
    ''' </summary>
    Private ptStartXY As Point
    Private ptStartAZ As Point

    ''' <summary>
    ''' Pan offsets saved at press and release; a drag adds the mouse displacement to these, so each
    ''' drag continues from where the previous one stopped.
    ''' </summary>
    Private decEndXY As Point
    Private decEndAZ As Point

    ''' <summary>
    ''' Vertical pan offset of the X/Z side view, used only when nbAxis is not 3; on 3 axes the side
    ''' view shares decY with the top view.
    ''' </summary>
    Private decZ As Integer

    ''' <summary>
    ''' Last full drawing of the side view; DrawToolPosAZ draws the tool marker on it or on a clone
    ''' of it.
    ''' </summary>
    Private bmAZ As Bitmap

    ''' <summary>
    ''' Rebuilds the side view in a new bitmap: machine area fill, three grids, limit outline, a red
    ''' cross at program zero, then the loaded path, and hands it to ptbAZ. Any exception is
    ''' swallowed, so a failed draw leaves the previous image shown.
    ''' </summary>
    Public Sub DrawToolPathAZ()

        Try
            bmAZ = New Bitmap(wAZ, hAZ, PixelFormat.Format32bppPArgb)
            Using g As Graphics = Graphics.FromImage(bmAZ)

                Dim ig As Integer

                If grbl.nbAxis = 3 Then

                    ' Rows follow y = decY + hAZ - dec - v*sF, so up is positive. With sF 2, dec
                    ' 10, hAZ 400 and decY 0, Z = 50 lands on row 290; the rectangle spans Amax by
                    ' Zmax upward from zero.
                    g.FillRectangle(bru1, New Rectangle(decX + dec, decY + hAZ - dec - (grbl.Zmax * sF), grbl.Amax * sF, grbl.Zmax * sF))

                    ' Three passes draw grids of spacing grid1, grid2, grid3 with copies of pen1,
                    ' pen2, pen3; each copy is disposed after its pass.
                    For ig = 1 To 3
                        Select Case ig
                            Case 1
                                grid = grid1
                                pen = New Pen(pen1.Color, pen1.Width)
                            Case 2
                                grid = grid2
                                pen = New Pen(pen2.Color, pen2.Width)
                            Case 3
                                grid = grid3
                                pen = New Pen(pen3.Color, pen3.Width)
                        End Select
                        For i As Integer = 0 To (decY + hAZ) / sF / grid
                            g.DrawLine(pen, New Point(decX + dec, decY + hAZ - dec - (i * grid * sF)), New Point(wAZ + dec, decY + hAZ - dec - (i * grid * sF)))
                        Next
                        For i As Integer = 0 To (-decX + wAZ) / sF / grid
                            g.DrawLine(pen, New Point(decX + dec + (i * grid * sF), decY + hAZ - dec), New Point(decX + dec + (i * grid * sF), -dec))
                        Next
                        pen.Dispose()
                    Next

                    ' machine limit black
                    g.DrawRectangle(pen4, New Rectangle(decX + dec, decY + hAZ - dec - (grbl.Zmax * sF), grbl.Amax * sF, grbl.Zmax * sF))

                    ' Machine origin, A axis
                    g.DrawLine(New Pen(Color.Red, 2), New Point((decX + dec) + ((Am - Aw) * sF), (decY + hAZ - dec) - ((Zm - Zw) * sF)), New Point((decX + dec) + ((Am - Aw + 20) * sF), (decY + hAZ - dec) - ((Zm - Zw) * sF)))
                    ' Machine origin, Z axis
                    g.DrawLine(New Pen(Color.Red, 2), New Point((decX + dec) + ((Am - Aw) * sF), (decY + hAZ - dec) - ((Zm - Zw) * sF)), New Point((decX + dec) + ((Am - Aw) * sF), (decY + hAZ - dec) - ((Zm - Zw + 20) * sF)))

                    ' Program coordinates are moved into the machine frame by adding Am - Aw and
                    ' Zm - Zw, so the path lines up with the tool marker drawn at Am, Zm. Each
                    ' point is joined to the one before it: G 0 uses pen6, G 1 and G 91 use pen5,
                    ' and other codes draw nothing but still start the next segment.
                    If Not IsNothing(gcodeDraw) Then
                        ' With fewer than two points the loop does not run.
                        For i = 1 To gcodeDraw.Length - 1
                            Dim p1 As New PointF((decX + dec) + ((gcodeDraw(i - 1).A + Am - Aw) * sF), (decY + hAZ - dec) - ((gcodeDraw(i - 1).Z + (Zm - Zw)) * sF))
                            Dim p2 As New PointF((decX + dec) + ((gcodeDraw(i).A + Am - Aw) * sF), (decY + hAZ - dec) - ((gcodeDraw(i).Z + (Zm - Zw)) * sF))
                            If gcodeDraw(i).G = 0 Then
                                g.DrawLine(pen6, p1, p2)
                            ElseIf gcodeDraw(i).G = 1 Or gcodeDraw(i).G = 91 Then
                                g.DrawLine(pen5, p1, p2)
                            End If
                        Next
                    End If

                Else

                    ' X/Z branch: same layout with Xmax as width and decZ in place of decY as the
                    ' vertical offset.
                    g.FillRectangle(bru1, New Rectangle(decX + dec, decZ + hAZ - dec - (grbl.Zmax * sF), grbl.Xmax * sF, grbl.Zmax * sF))

                    For ig = 1 To 3
                        Dim pen As New Pen(Color.White, 1)
                        Dim grid As Integer
                        Select Case ig
                            Case 1
                                grid = grid1
                                pen = New Pen(pen1.Color, pen1.Width)
                            Case 2
                                grid = grid2
                                pen = New Pen(pen2.Color, pen2.Width)
                            Case 3
                                grid = grid3
                                pen = New Pen(pen3.Color, pen3.Width)
                        End Select
                        For i As Integer = 0 To (decZ + hAZ) / sF / grid
                            g.DrawLine(pen, New Point(decX + dec, decZ + hAZ - dec - (i * grid * sF)), New Point(wAZ + dec, decZ + hAZ - dec - (i * grid * sF)))
                        Next
                        For i As Integer = 0 To (-decX + wAZ) / sF / grid
                            g.DrawLine(pen, New Point(decX + dec + (i * grid * sF), decZ + hAZ - dec), New Point(decX + dec + (i * grid * sF), -dec))
                        Next
                        pen.Dispose()
                    Next

                    ' machine limit black
                    g.DrawRectangle(pen4, New Rectangle(decX + dec, decZ + hAZ - dec - (grbl.Zmax * sF), grbl.Xmax * sF, grbl.Zmax * sF))

                    ' Machine origin, X axis
                    g.DrawLine(New Pen(Color.Red, 2), New Point((decX + dec) + ((Xm - Xw) * sF), (decZ + hAZ - dec) - ((Zm - Zw) * sF)), New Point((decX + dec) + ((Xm - Xw + 20) * sF), (decZ + hAZ - dec) - ((Zm - Zw) * sF)))
                    ' Machine origin, Z axis
                    g.DrawLine(New Pen(Color.Red, 2), New Point((decX + dec) + ((Xm - Xw) * sF), (decZ + hAZ - dec) - ((Zm - Zw) * sF)), New Point((decX + dec) + ((Xm - Xw) * sF), (decZ + hAZ - dec) - ((Zm - Zw + 20) * sF)))

                    ' Points are whole-pixel Point values here, and G 2 and G 3 moves are drawn as
                    ' straight chords between their end points.
                    If Not IsNothing(gcodeDraw) Then
                        For i = 1 To gcodeDraw.Length - 1
                            Dim p1 As New Point((decX + dec) + ((gcodeDraw(i - 1).X + Xm - Xw) * sF), (decZ + hAZ - dec) - ((gcodeDraw(i - 1).Z + (Zm - Zw)) * sF))
                            Dim p2 As New Point((decX + dec) + ((gcodeDraw(i).X + Xm - Xw) * sF), (decZ + hAZ - dec) - ((gcodeDraw(i).Z + (Zm - Zw)) * sF))
                            If gcodeDraw(i).G = 0 Then
                                g.DrawLine(pen6, p1, p2)
                            ElseIf gcodeDraw(i).G = 1 Then
                                g.DrawLine(pen5, p1, p2)
                            ElseIf gcodeDraw(i).G = 2 Or gcodeDraw(i).G = 3 Then
                                g.DrawLine(pen5, p1, p2)
                            End If
                        Next
                    End If
                End If
            End Using
            ' The finished bitmap stays in bmAZ so the tool marker can be drawn over it later.
            SetImage(ptbAZ, bmAZ)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Draws the tool as a circle of radius toolRadius pixels at Xm, Ym in the top view. With
    ''' KeepTrace false it draws on a clone, so bmXY keeps no marker and each call shows only the
    ''' current position; with KeepTrace true it draws on bmXY itself, so earlier markers stay
    ''' visible.
    ''' </summary>
    Private Sub DrawToolPosXY(KeepTrace As Boolean)

        Try
            Dim bm As Bitmap
            Try
                If KeepTrace Then
                    bm = bmXY
                Else
                    bm = DirectCast(bmXY.Clone, Bitmap)
                End If
            Catch
                bm = bmXY
            End Try
            Using g As Graphics = Graphics.FromImage(bm)
                ' Machine position maps with no work offset, matching the path that was shifted
                ' into the machine frame.
                g.DrawEllipse(pen7, New Rectangle(CInt(decX + dec + (Xm * sF) - toolRadius), CInt(decY + hXY - dec - ((Ym) * sF) - toolRadius), 2 * toolRadius, 2 * toolRadius))
            End Using

            SetImage(ptbXY, bm)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Same as DrawToolPosXY for the side view, picking A/Z with decY or X/Z with decZ like
    ''' DrawToolPathAZ.
    ''' </summary>
    Private Sub DrawToolPosAZ(KeepTrace As Boolean)

        Try
            Dim bm As Bitmap
            Try
                If KeepTrace Then
                    bm = bmAZ
                Else
                    bm = DirectCast(bmAZ.Clone, Bitmap)
                End If
            Catch
                bm = bmAZ
            End Try
            Using g As Graphics = Graphics.FromImage(bm)
                If grbl.nbAxis = 3 Then
                    g.DrawEllipse(pen7, New Rectangle(CInt(decX + dec + (Am * sF) - toolRadius), CInt(decY + hAZ - dec - ((Zm) * sF) - toolRadius), 2 * toolRadius, 2 * toolRadius))
                Else
                    g.DrawEllipse(pen7, New Rectangle(CInt(decX + dec + (Xm * sF) - toolRadius), CInt(decZ + hAZ - dec - ((Zm) * sF) - toolRadius), 2 * toolRadius, 2 * toolRadius))
                End If
            End Using

            SetImage(ptbAZ, bm)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Fills a circle of diameter size centred on A.
    ''' </summary>
    Public Sub DrawPoint(g As Graphics, brush As Brush, A As PointF, Optional size As Single = 8)
        g.FillEllipse(brush, A.X - size / 2, A.Y - size / 2, size, size)
    End Sub

    ''' <summary>
    ''' Draws an arc of the given radius from a to b, plus dashed radius lines and an orange dot at
    ''' the centre. flip swaps the end points, which puts the centre on the other side of the chord.
    ''' </summary>
    Public Sub DrawArcBetweenTwoPoints(g As Graphics, pen As Pen, a As PointF, b As PointF, radius As Single, Optional flip As Boolean = False)
        Try

            If flip Then
                Dim stock As PointF = b
                b = a
                a = stock
            End If

            Dim dx As Single = b.X - a.X
            Dim dy As Single = b.Y - a.Y

            Dim angle As Single = Math.Atan2(dy, dx)

            Dim distance As Single = CSng(Math.Sqrt(dx * dx + dy * dy))
            ' A radius shorter than half the chord cannot reach both points, so it is raised just
            ' above half, keeping the Asin argument at most 1; for a = (0,0), b = (10,0), radius 3
            ' becomes about 5.
            If (radius < distance / 2) Then
                radius = 1.000000001 * distance / 2
            End If

            If 2 * radius >= distance Then
                ' hangle is half the angle the chord spans at the centre and x is the centre's
                ' distance from the chord midpoint, so the centre is the midpoint moved x along
                ' (-dy, dx)/distance. For a = (0,0), b = (10,0), radius 5: hangle is 90 degrees, x
                ' is 0, centre (5,0).
                Dim hangle As Double = Math.Asin(distance / (2 * radius))

                Dim x As Double = radius * Math.Cos(hangle)
                Dim c As New PointF(a.X + dx / 2 - x * (dy / distance), a.Y + dy / 2 + x * (dx / distance))
                Dim radiusPen As New Pen(Color.Moccasin, 1)
                radiusPen.DashStyle = Drawing2D.DashStyle.DashDot
                g.DrawLine(radiusPen, c, a)
                g.DrawLine(radiusPen, c, b)
                DrawPoint(g, Brushes.Orange, c, 4)
                ' DrawArc takes degrees, clockwise on screen; start is the chord angle minus
                ' hangle minus 90, sweep 2*hangle. In the example start is -180 and the arc runs
                ' from a through (5,-5) to b.
                g.DrawArc(pen, CSng(c.X - radius), CSng(c.Y - radius), 2 * radius, 2 * radius, CSng((angle - hangle) * (180 / Math.PI) - 90), CSng(2 * hangle * (180 / Math.PI)))
            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The button Tag holds the next action: "Zoom" fits the path, and is ignored while no path is
    ''' loaded; any other value fits the machine area. Each zoom sets the Tag to the other action.
    ''' </summary>
    Private Sub btnZoom_Click(sender As Object, e As EventArgs) Handles btnZoom.Click

        If sender.Tag = "Zoom" Then
            If IsNothing(gcodeDraw) Then Exit Sub
            ZoomToToolPath()
        Else
            ZoomToMachineArea()
        End If

    End Sub

    ''' <summary>
    ''' Fits the machine area in both views; btnZoom's next click then fits the tool path.
    ''' </summary>
    Public Sub ZoomToMachineArea()
        ' Before the first connection the max travels are still 0: the scale is kept.
        FitViews(0, grbl.Xmax, 0, grbl.Ymax, 0, If(grbl.nbAxis = 3, grbl.Amax, grbl.Xmax), 0, grbl.Zmax)
        btnZoom.Tag = "Zoom"
    End Sub

    ''' <summary>
    ''' Fits the extents of the loaded tool path in both views.
    ''' </summary>
    Public Sub ZoomToToolPath()
        ' Min and Max below throw on an empty sequence, so an empty path returns here.
        If IsNothing(gcodeDraw) OrElse gcodeDraw.Length = 0 Then Return
        ' The path is drawn in the machine frame: program coordinates plus machine less work.
        Dim xs = gcodeDraw.Select(Function(p) p.X + Xm - Xw), ys = gcodeDraw.Select(Function(p) p.Y + Ym - Yw)
        ' Without 3 axes hs reuses xs, as the side view then shows X horizontally.
        Dim zs = gcodeDraw.Select(Function(p) p.Z + Zm - Zw), hs = If(grbl.nbAxis = 3, gcodeDraw.Select(Function(p) p.A + Am - Aw), xs)
        FitViews(xs.Min, xs.Max, ys.Min, ys.Max, hs.Min, hs.Max, zs.Min, zs.Max)
        btnZoom.Tag = "Machine"
    End Sub

    ''' <summary>
    ''' Sets sF and the pan offsets so that x0..x1 by y0..y1 fills ptbXY and h0..h1 by z0..z1
    ''' fills ptbAZ. decX is shared by both views, and so is decY on 3 axes.
    ''' </summary>
    Private Sub FitViews(x0 As Double, x1 As Double, y0 As Double, y1 As Double, h0 As Double, h1 As Double, z0 As Double, z1 As Double)
        ' On 3 axes decX and decY place both views, so each pair of ranges is merged and both
        ' views get the same extents.
        If grbl.nbAxis = 3 Then
            x0 = Math.Min(x0, h0) : x1 = Math.Max(x1, h1) : h0 = x0 : h1 = x1
            y0 = Math.Min(y0, z0) : y1 = Math.Max(y1, z1) : z0 = y0 : z1 = y1
        End If
        ' The scale is the smallest pixels-per-unit ratio, leaving dec pixels of margin on each
        ' side: span 200 over wXY 420 with dec 10 gives 2, span 100 over hXY 310 gives 2.9, so sF
        ' becomes 2.
        Dim scale As Double = Double.MaxValue
        For Each fit In {(x1 - x0, wXY), (y1 - y0, hXY), (h1 - h0, wAZ), (z1 - z0, hAZ)}
            ' Zero or negative spans are skipped; if all are, scale stays at MaxValue and sF is
            ' kept.
            If fit.Item1 > 0 Then scale = Math.Min(scale, (fit.Item2 - 2 * dec) / fit.Item1)
        Next
        If scale < Double.MaxValue And scale > 0 Then sF = CSng(scale)
        ' x0 lands on the left margin; decY = y0*sF puts v = y0 at row h - dec, the bottom margin,
        ' and decZ does the same for z0.
        decX = CInt(-x0 * sF)
        decY = CInt(y0 * sF)
        decZ = CInt(z0 * sF)
        DrawToolPathXY()
        DrawToolPathAZ()
    End Sub

    ''' <summary>
    ''' The cursor is a cross while over either view and an arrow after leaving it.
    ''' </summary>
    Private Sub ptbXY_MouseHover(sender As Object, e As EventArgs) Handles ptbXY.MouseHover
        Me.Cursor = Cursors.Cross
    End Sub

    Private Sub ptbAZ_MouseHover(sender As Object, e As EventArgs) Handles ptbAZ.MouseHover
        Me.Cursor = Cursors.Cross
    End Sub

    Private Sub ptbXY_MouseLeave(sender As Object, e As EventArgs) Handles ptbXY.MouseLeave
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub ptbAZ_MouseLeave(sender As Object, e As EventArgs) Handles ptbAZ.MouseLeave
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' While the left button is held, each offset is the value saved at press plus the mouse
    ''' displacement since then. Both views are redrawn because decX, and on 3 axes decY, also place
    ''' the side view.
    ''' </summary>
    Private Sub ptbXY_MouseMove(sender As Object, e As MouseEventArgs) Handles ptbXY.MouseMove
        If Not Control.MouseButtons.HasFlag(MouseButtons.Left) Then Exit Sub
        decX = e.X - ptStartXY.X + decEndXY.X
        decY = e.Y - ptStartXY.Y + decEndXY.Y
        DrawToolPathXY
        DrawToolPathAZ
    End Sub

    ''' <summary>
    ''' Saves the press point and current offsets as the base of the drag.
    ''' </summary>
    Private Sub ptbXY_MouseDown(sender As Object, e As MouseEventArgs) Handles ptbXY.MouseDown
        ptStartXY = e.Location
        decEndXY = New Point(decX, decY)
    End Sub

    Private Sub ptbXY_MouseUp(sender As Object, e As MouseEventArgs) Handles ptbXY.MouseUp
        decEndXY = New Point(decX, decY)
    End Sub

    Private Sub ptbAZ_MouseDown(sender As Object, e As MouseEventArgs) Handles ptbAZ.MouseDown
        ptStartAZ = e.Location
        ' The Y of decEndAZ holds whichever offset the side view pans vertically: decY on 3 axes,
        ' decZ otherwise.
        decEndAZ = New Point(decX, If(grbl.nbAxis = 3, decY, decZ))
    End Sub

    Private Sub ptbAZ_MouseUp(sender As Object, e As MouseEventArgs) Handles ptbAZ.MouseUp
        decEndAZ = New Point(decX, If(grbl.nbAxis = 3, decY, decZ))
    End Sub

    ''' <summary>
    ''' Dragging here changes decX, so the top view also pans horizontally; on 3 axes the vertical
    ''' drag moves decY and thus the top view too.
    ''' </summary>
    Private Sub ptbAZ_MouseMove(sender As Object, e As MouseEventArgs) Handles ptbAZ.MouseMove
        If Not Control.MouseButtons.HasFlag(MouseButtons.Left) Then Exit Sub
        decX = e.X - ptStartAZ.X + decEndAZ.X
        If grbl.nbAxis = 3 Then
            decY = e.Y - ptStartAZ.Y + decEndAZ.Y
        Else
            decZ = e.Y - ptStartAZ.Y + decEndAZ.Y
        End If
        DrawToolPathXY
        DrawToolPathAZ
    End Sub

#Region "Client recording"

    ''' <summary>
    ''' The button's back color is the recording state. Starting clears txbInfo and stamps the time,
    ''' so the record holds only what is added afterwards. Stopping asks for a .txt file and writes
    ''' the whole text box; on Cancel the text stays in txbInfo unsaved.
    ''' </summary>
    Private Sub btnRecord_Click(sender As Object, e As EventArgs) Handles btnRecord.Click
        Select Case CType(sender.BackColor, Color)
            Case ColorDefault
                sender.BackColor = ColorActivated
                txbInfo.Clear()
                AddText(txbInfo, "(Recording started at " & DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") & ")" & vbCrLf)
            Case Else
                sender.BackColor = ColorDefault
                AddText(txbInfo, "(Recording end)" & vbCrLf)
                Dim saveFileDialog1 As New SaveFileDialog()
                saveFileDialog1.InitialDirectory = Application.StartupPath & "\Toolpath"
                saveFileDialog1.Filter = "TXT Files (*.txt) | *.txt"
                saveFileDialog1.RestoreDirectory = True
                saveFileDialog1.FileName = "macro_xx.txt"

                If saveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                    AddText(txbInfo, "Recording not saved to disk !" & vbCrLf)
                    Exit Sub
                End If

                Try
                    ' StreamWriter with a path replaces any existing file of that name.
                    Using fileStream As StreamWriter = New StreamWriter(saveFileDialog1.FileName)
                        For Each caractere As Char In txbInfo.Text
                            fileStream.Write(caractere)
                        Next
                    End Using
                    AddText(txbInfo, "Recording saved to disk" & vbCrLf)
                Catch
                    MsgBox(Language.txt_FileWriteError(Language.LangIndex), MsgBoxStyle.Exclamation)
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Lets through digits, control keys such as Backspace, and one decimal point in the feed rate
    ''' and spindle boxes; setting Handled discards the key.
    ''' </summary>
    Private Sub textBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txbFeedRate.KeyPress, txbSpindle.KeyPress
        ' allow only valid characters

        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> "."c Then
            e.Handled = True
        End If

        ' allow only one decimal point
        If e.KeyChar = "."c AndAlso (TryCast(sender, TextBox)).Text.IndexOf("."c) > -1 Then
            e.Handled = True
        End If

    End Sub

    Private Sub txbInfo_TextChanged(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Each tick sends "!" through SendImmediate and calls Wait(0.3) before the notice is queued.
    ''' </summary>
    Private Sub DemoTimer_Tick() Handles DemoTimer.Tick
        grbl.SendImmediate("!")
        Wait(0.3)
        ' The notice is queued to the UI thread, so the tick handler does not wait for the user.
        BeginInvoke(New MethodInvoker(Sub() MsgBox(Language.txt_NoLicence(Language.LangIndex), MsgBoxStyle.Exclamation)))
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Signature matching the SetText(control, text) calls used by SetAlertMsg and SetStatusMsg.
    ''' </summary>
    Public Delegate Sub SetTextDelegate(ByVal ctrl As Control, ByVal Text As String)

    ''' <summary>
    ''' A message that arrives while SetAlertBuzy is set is dropped, not queued; SetStatusMsg does
    ''' the same with SetStatusBuzy.
    ''' </summary>
    Private Sub SetAlertMsg(ByVal message As String)
        If SetAlertBuzy = False Then
            SetAlertBuzy = True
            SetText(lblAlert, message)
            SetAlertBuzy = False
        End If
    End Sub

    Private Sub SetStatusMsg(ByVal message As String)
        If SetStatusBuzy = False Then
            SetStatusBuzy = True
            SetText(lblStatus, message)
            SetStatusBuzy = False
        End If
    End Sub

    ''' <summary>
    ''' These signatures match the AddText and SetImage calls in this file: the control first, then
    ''' the value to apply.
    ''' </summary>
    Public Delegate Sub AddTextDelegate(ByVal ctrl As TextBox, ByVal [Text] As String)
    Public Delegate Sub SetVisibleDelegate(ByVal ctrl As Control, ByVal Visible As Boolean)
    Public Delegate Sub SetValueDelegate(ByVal ctrl As ProgressBar, ByVal [Value] As Double)
    Public Delegate Sub SetImageDelegate(ByVal ctrl As Control, ByVal Image As Bitmap)

#End Region

End Class
