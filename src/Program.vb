''' <summary>
''' Machine and MCU lists, the licence flag and the opening of secondary forms.
''' </summary>
Public Module Program

    ' The order of CNCconfig follows ConfigureUI: 0 laser cutter, 1 mill, 2 hot wire.
    Public CNCconfig() As String = {"Laser cutter", "Mill", "Hot wire (4 axes)"}
    ' Index 0 is the Arduino (btnOpenPort_Click sets isArduino from it).
    Public MCUconfig() As String = {"8-bit MCU (Arduino)", "32-bit MCU"}

    ' Licence flag: no licence is held, so the program runs in demo mode.
    Public ReadOnly ApplicationIU As Boolean = False

    ''' <summary>
    ''' Opens the form of that name, owned by the main window.
    ''' </summary>
    Public Sub OpenForm(name As String)
        Dim frm As Form = CType(Activator.CreateInstance(Type.GetType("CallaVan." & name, True)), Form)
        frm.Show(Application.OpenForms.OfType(Of FormMain)().FirstOrDefault())
    End Sub

End Module
