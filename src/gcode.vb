Imports System.Text.RegularExpressions

Public Module gcode
    Public gcodeMotion() As String
    Public gcodeDraw() As Point4D
    Public isG91 As Boolean = False
    Private lastPt As Point4D

    Private Function ExtractGXYZA(s As String) As Point4D
        Dim p As New Point4D
        s = s.ToUpper
        If s.Contains("G90") Then
            isG91 = False
            ' Spaces go so that "X 10" still matches.
            s = s.Replace("G90", "").Replace(" ", "")
        ElseIf s.Contains("G91") Then
            isG91 = True
            s = s.Replace("G91", "").Replace(" ", "")
        Else
            s = s.Replace(" ", "")
        End If
        Dim number As String = "([+-]?[0-9.]+)"
        Dim mG As Match = Regex.Match(s, "G" & number, RegexOptions.IgnoreCase)
        Dim mX As Match = Regex.Match(s, "X" & number, RegexOptions.IgnoreCase)
        Dim mY As Match = Regex.Match(s, "Y" & number, RegexOptions.IgnoreCase)
        Dim mZ As Match = Regex.Match(s, "Z" & number, RegexOptions.IgnoreCase)
        Dim mA As Match = Regex.Match(s, "A" & number, RegexOptions.IgnoreCase)
        Dim mI As Match = Regex.Match(s, "I" & number, RegexOptions.IgnoreCase)
        Dim mJ As Match = Regex.Match(s, "J" & number, RegexOptions.IgnoreCase)
        ' A line with neither a G word nor an axis word (blank, M, S, F, G90 or G91 alone) adds no
        ' point and leaves the last point as it is.
        If Not (mG.Success Or mX.Success Or mY.Success Or mZ.Success Or mA.Success) Then p.G = -1 : Return p
        ' In absolute mode a line starts from the last kept point, so axes it leaves out keep their
        ' values, while its G code and arc offsets are its own. In relative mode it starts at zero,
        ' so missing axes add nothing.
        If Not isG91 Then
            p = lastPt.Clone
            p.G = 0 : p.I = 0 : p.J = 0
        End If

        If mG.Success Then p.G = CInt(Val(mG.Captures(0).Value.Substring(1))) 'G

        If mX.Success Then p.X = CSng(Val(mX.Captures(0).Value.Substring(1))) 'X

        If mY.Success Then p.Y = CSng(Val(mY.Captures(0).Value.Substring(1))) 'Y

        If mZ.Success Then p.Z = CSng(Val(mZ.Captures(0).Value.Substring(1))) 'Z

        If mA.Success Then p.A = CSng(Val(mA.Captures(0).Value.Substring(1))) 'A

        If mI.Success Then p.I = CSng(Val(mI.Captures(0).Value.Substring(1))) 'I

        If mJ.Success Then p.J = CSng(Val(mJ.Captures(0).Value.Substring(1))) 'J

        If isG91 And p.G <= 3 Then
            p.X = p.X + lastPt.X
            p.Y = p.Y + lastPt.Y
            p.Z = p.Z + lastPt.Z
            p.A = p.A + lastPt.A
        End If

        ' Only G0 to G3 are kept and become the new last point. A line with axis words but no G
        ' word counts as G0.
        If p.G <= 3 Then
            lastPt = p.Clone
        Else
            p.G = -1
        End If
        Return p
    End Function
    Public Sub ExtractToolPath()
        If IsNothing(gcodeMotion) Then Return

        ReDim gcodeDraw(-1)
        ' Reset so a previous run's position and mode do not carry over.
        lastPt = New Point4D
        isG91 = False
        Dim i, l As Integer
        l = gcodeMotion.Length - 1
        For i = 0 To l
            Dim p As Point4D = ExtractGXYZA(gcodeMotion(i))
            If p.G > -1 Then
                gcodeDraw.Add(p)
            End If
        Next

    End Sub

    Public Structure Point4D
        Dim G As Integer
        Dim X As Single
        Dim Y As Single
        Dim Z As Single
        Dim A As Single
        Dim I As Single
        Dim J As Single
        Public Function Clone() As Point4D
            Dim P As Point4D
            P.G = G
            P.X = X
            P.Y = Y
            P.Z = Z
            P.A = A
            P.I = I
            P.J = J
            Return P
        End Function
    End Structure

End Module
