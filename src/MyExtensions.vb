Imports System.Runtime.CompilerServices

Public Module MyExtensions

    ''' <summary>
    ''' Pauses for that many seconds while the window keeps processing its messages.
    ''' </summary>
    <Extension>
    Public Sub Wait(seconds As Double)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do While sw.Elapsed.TotalSeconds < seconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Appends an item to an array.
    ''' </summary>
    <Extension>
    Public Sub Add(Of T)(ByRef items() As T, item As T)
        ReDim Preserve items(items.Length)
        items(items.Length - 1) = item
    End Sub

    ''' <summary>
    ''' True for a 64-bit process. Only the program's own process is asked about.
    ''' </summary>
    Public Function IsProcess64(p As Process) As Boolean
        Return Environment.Is64BitProcess
    End Function

    ''' <summary>
    ''' Mean of the last n values added.
    ''' </summary>
    Public Class MovingAverage
        Private ReadOnly values As New Queue(Of Double)
        Private ReadOnly n As Integer

        Public Sub New(n As Integer)
            Me.n = n
        End Sub

        Public Function AddValue(value As Double) As Double
            values.Enqueue(value)
            If values.Count > n Then values.Dequeue()
            Return values.Average()
        End Function
    End Class

    ''' <summary>
    ''' Scales every control of a form with the form's size.
    ''' </summary>
    Public Class FormResizer
        Private ReadOnly bounds As New Dictionary(Of Control, Rectangle)
        Private ReadOnly fontSizes As New Dictionary(Of Control, Single)
        Private formSize As Size

        ''' <summary>
        ''' Records the bounds and font of each control at the form's present size.
        ''' </summary>
        Public Sub FindAllControls(frm As Control)
            If TypeOf frm Is Form Then formSize = frm.Size
            For Each c As Control In frm.Controls
                bounds(c) = c.Bounds
                fontSizes(c) = c.Font.Size
                FindAllControls(c)
            Next
        End Sub

        Public Sub ResizeAllControls(frm As Form, width As Integer, height As Integer)
            If formSize.Width = 0 OrElse formSize.Height = 0 Then Return
            Dim kx As Single = CSng(width / formSize.Width), ky As Single = CSng(height / formSize.Height)
            For Each c As Control In bounds.Keys
                Dim r As Rectangle = bounds(c)
                c.Bounds = New Rectangle(CInt(r.X * kx), CInt(r.Y * ky), CInt(r.Width * kx), CInt(r.Height * ky))
                c.Font = New Font(c.Font.FontFamily, fontSizes(c) * Math.Min(kx, ky), c.Font.Style)
            Next
        End Sub
    End Class

End Module
