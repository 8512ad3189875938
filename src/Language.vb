''' <summary>
''' Interface texts. Each txt_ array holds index 0 English and index 1 French.
''' </summary>
Public Module Language

    ' Codes saved in init.Language, and the names cbbLanguage shows, in the same order.
    Public Langs() As String = {"en", "fr"}
    ''' <summary>
    ''' This array must keep the length and order of Langs, because one index picks both the saved
    ''' code and the shown name; every txt_ array below likewise needs one entry for each language
    ''' here.
    ''' </summary>
    Public LangsTxt() As String = {"English", "Français"}
    ' The saved language is in force from the first use, before FormMain builds its texts.
    Public LangIndex As Integer = Math.Max(0, Array.IndexOf(Langs, init.Language))

    ''' <summary>
    ''' Only the index changes, and it is not checked, so any index other than 0 or 1 makes each
    ''' later txt_ lookup throw IndexOutOfRangeException. Texts already placed on controls, such as
    ''' those set in form constructors, keep the old language until they are set again.
    ''' </summary>
    Public Sub SetLang(index As Integer)
        LangIndex = index
    End Sub

    ''' <summary>
    ''' Each array is read as txt_Name(LangIndex). Grbl command names such as "$I", "$X" and "$G",
    ''' and G-codes such as G28, G93 and M4, stay unchanged in both entries because they are what
    ''' the board accepts.
    ''' </summary>
    Public txt_BoardInfos() As String = {"Board information ($I)", "Informations de la carte ($I)"}
    Public txt_BoardReset() As String = {"Unlock the board ($X)", "Déverrouiller la carte ($X)"}
    ''' <summary>
    ''' FormSettings uses this as its window title.
    ''' </summary>
    Public txt_BoardSettings() As String = {"Board settings", "Paramètres de la carte"}
    Public txt_Connect() As String = {"Connect / disconnect", "Connecter / déconnecter"}
    Public txt_DisconnectFirst() As String = {"Disconnect the board first.", "Déconnectez d'abord la carte."}
    Public txt_FeedRateInfos() As String = {"Parser state ($G)", "État de l'interpréteur ($G)"}
    Public txt_FileWriteError() As String = {"The file could not be written.", "Le fichier n'a pas pu être écrit."}
    Public txt_HomeFast() As String = {"Rapid move to the work origin", "Retour rapide à l'origine travail"}
    Public txt_HomeMachine() As String = {"Machine home (G28)", "Origine machine (G28)"}
    Public txt_HomeWork() As String = {"Back to the work origin", "Retour à l'origine travail"}
    Public txt_HotWirePower() As String = {"Hot wire power", "Puissance fil chaud"}
    Public txt_InWork() As String = {"Not now: the machine is working.", "Pas maintenant : la machine travaille."}
    Public txt_JogUseG93() As String = {"Jog in inverse time (G93)", "Déplacement en temps inverse (G93)"}
    Public txt_LaserPower() As String = {"Laser power", "Puissance laser"}
    Public txt_MachineLimitsReach() As String = {"Machine limits reached!", "Limites machine atteintes !"}
    Public txt_MotorStopHold() As String = {"Hold before the stop, so the motors keep their position", "Pause avant l'arrêt, les moteurs gardent leur position"}
    Public txt_NewDisplacement() As String = {"New increment (mm):", "Nouvel incrément (mm) :"}
    Public txt_NoCNCconfiguration() As String = {"Choose a machine and an MCU first.", "Choisissez d'abord une machine et un MCU."}
    Public txt_NoFile() As String = {"File not found.", "Fichier introuvable."}
    ''' <summary>
    ''' FormRegister shows this when ApplicationIU is false.
    ''' </summary>
    Public txt_NoLicence() As String = {"No licence: demo mode.", "Pas de licence : mode démo."}
    Public txt_NumberError() As String = {"Enter a number.", "Entrez un nombre."}
    Public txt_Pause() As String = {"Feed hold / resume", "Pause / reprise"}
    Public txt_PlotZoom() As String = {"Zoom: tool path / machine area", "Zoom : trajectoire / zone machine"}
    Public txt_PortAlreadyOpen() As String = {"The port is already open.", "Le port est déjà ouvert."}
    Public txt_PortNotOpen() As String = {"The port is not open.", "Le port n'est pas ouvert."}
    Public txt_PortNotSelected() As String = {"No port selected.", "Aucun port choisi."}
    Public txt_PortState() As String = {"Port state", "État du port"}
    Public txt_Record() As String = {"Record the console", "Enregistrer la console"}
    Public txt_ResetValue() As String = {"Reset to 100%", "Remettre à 100 %"}
    ''' <summary>
    ''' Both entries say that the program restarts, since texts already on screen do not follow a
    ''' later SetLang.
    ''' </summary>
    Public txt_Restart() As String = {"The program restarts to change the language.", "Le programme redémarre pour changer de langue."}
    Public txt_SetOFF() As String = {"Set OFF", "Arrêt"}
    Public txt_SetON() As String = {"Set ON", "Marche"}
    Public txt_SoftLimits() As String = {"Stop the board beyond the max travel", "Arrêter la carte au-delà des courses max"}
    Public txt_SpindleRpm() As String = {"Spindle (rpm)", "Broche (tr/min)"}
    Public txt_UseM4() As String = {"Use M4 (laser dynamic power)", "Utiliser M4 (puissance laser dynamique)"}
    Public txt_WorkOrigin() As String = {"Work origin", "Origine travail"}
    ''' <summary>
    ''' A new text needs an English entry at index 0 and a French entry at index 1, in that order,
    ''' or lookups return the wrong language or fail.
    ''' </summary>
    Public txt_WorkOriginAll() As String = {"Work origin, all axes", "Origine travail, tous les axes"}

End Module
