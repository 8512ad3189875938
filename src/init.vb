Imports System.Globalization

''' <summary>
''' Saved settings, kept as name=value lines in one file in the user's application data folder
''' and read on first use. A class, not a module, so that its names stay behind "init.".
''' </summary>
Public Class init
    Public Shared Language As String = "en"
    Public Shared CNCconfig As String = ""
    Public Shared MCUconfig As String = ""
    Public Shared jogButton As String = ""
    Public Shared feedButton As String = ""
    Public Shared feedRate As String = ""
    Public Shared spindleRate As String = ""
    ''' <summary>
    ''' Five increments, indexes 0 to 4; the constructor replaces the whole array with as many
    ''' values as the saved line holds, so the count can change after loading.
    ''' </summary>
    Public Shared jog(4) As Single
    Public Shared keepTrace As Boolean = False
    Public Shared joystick As Boolean = False
    Public Shared jogUseG93 As Boolean = False
    Public Shared softLimits As Boolean = False
    Public Shared ShowDisclaimer As Boolean = True
    Public Shared GCodeFolder As String = ""

    Private Shared ReadOnly FilePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "CallaVan", "init.txt")

    ''' <summary>
    ''' Runs once, before the first use of any shared member, so the defaults above stay when the
    ''' file is missing; a line with no "=" or that names no public field is skipped.
    ''' </summary>
    Shared Sub New()
        If Not File.Exists(FilePath) Then Return
        For Each line As String In File.ReadAllLines(FilePath)
            ' The limit of 2 keeps any further "=" inside the value.
            Dim kv() As String = line.Split({"="c}, 2)
            Dim f As Reflection.FieldInfo = GetType(init).GetField(kv(0))
            If kv.Length < 2 OrElse f Is Nothing Then Continue For
            If f.FieldType.IsArray Then
                ' Jog increments are saved as "0.1;1;10;50;100".
                f.SetValue(Nothing, kv(1).Split(";"c).Select(Function(v) CSng(Val(v))).ToArray())
            Else
                ' The invariant culture reads "0.5" and "True" the same way on every locale,
                ' matching how Save writes them.
                f.SetValue(Nothing, Convert.ChangeType(kv(1), f.FieldType, CultureInfo.InvariantCulture))
            End If
        Next
    End Sub

    Public Shared Sub Save()
        Dim lines As New List(Of String)
        ' Every public shared field is written, FilePath being private, one name=value line each,
        ' in the form the constructor reads back.
        For Each f As Reflection.FieldInfo In GetType(init).GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
            Dim v As Object = f.GetValue(Nothing)
            If f.FieldType.IsArray Then
                ' The cast holds because jog is the only array field.
                lines.Add(f.Name & "=" & String.Join(";", CType(v, Single()).Select(Function(x) x.ToString(CultureInfo.InvariantCulture))))
            Else
                lines.Add(f.Name & "=" & Convert.ToString(v, CultureInfo.InvariantCulture))
            End If
        Next
        Directory.CreateDirectory(Path.GetDirectoryName(FilePath))
        File.WriteAllLines(FilePath, lines)
    End Sub
End Class
