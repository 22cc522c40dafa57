Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers: a working folder holding a copy of the shipped data, and the user's actions on
''' FenPrincipal. The program names its files after its assembly, DorsaNia.
''' </summary>
Module Outils

    ''' <summary>
    ''' Copies the settings, messages, puzzle table and pictures into a new folder and makes it
    ''' the working directory. Démarrage is changed so that FenVersion does not open at start.
    ''' </summary>
    Function NouveauDossier() As String
        Dim Source As String = AppDomain.CurrentDomain.BaseDirectory
        Dim Dossier As String = Path.Combine(Path.GetTempPath(), "DorsaNia-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(Dossier, "Images"))
        For Each Nom As String In {"DorsaNia.ini", "DorsaNia.msg", "DorsaNia.dat"}
            File.Copy(Path.Combine(Source, Nom), Path.Combine(Dossier, Nom))
        Next
        For Each Image As String In Directory.GetFiles(Path.Combine(Source, "Images"))
            File.Copy(Image, Path.Combine(Dossier, "Images", Path.GetFileName(Image)))
        Next
        Dim Ini As String = Path.Combine(Dossier, "DorsaNia.ini")
        File.WriteAllText(Ini, File.ReadAllText(Ini).Replace("VersionDem", "Aucune"))
        Environment.CurrentDirectory = Dossier
        Return Dossier
    End Function

    ''' <summary>
    ''' Starts the main window as the program does: made, then shown, which runs its Load.
    ''' </summary>
    Function Ouvre() As FenPrincipal
        Dim Fen As New FenPrincipal
        Fen.Show()
        Return Fen
    End Function

    ''' <summary>
    ''' Raises a control's event the way a user's action does, through its protected On method.
    ''' </summary>
    Sub Declenche(ByVal C As Control, ByVal Evenement As String, ByVal Args As EventArgs)
        GetType(Control).GetMethod("On" & Evenement, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C, {Args})
    End Sub

    Sub Tape(ByVal Fen As FenPrincipal, ByVal Texte As String)
        For Each Lettre As Char In Texte
            Declenche(Fen, "KeyPress", New KeyPressEventArgs(Lettre))
        Next
    End Sub

    Function Cellule(ByVal Fen As FenPrincipal, ByVal Nom As String) As Label
        Return CType(Fen.Controls(Nom), Label)
    End Function

    ''' <summary>
    ''' The 75 cells of a grid ("Phrase" or "Lettres") as seen: a hidden cell is a space, a visible
    ''' empty cell is "_", any other shows its letter.
    ''' </summary>
    Function Grille(ByVal Fen As FenPrincipal, ByVal Prefixe As String) As String
        Dim Vue As String = ""
        For I As Integer = 0 To 74
            Dim C As Label = Cellule(Fen, Prefixe & I)
            Vue &= If(Not C.Visible, " ", If(C.Text.Trim() = "", "_", C.Text))
        Next
        Return Vue
    End Function

    ''' <summary>
    ''' Runs an action that opens a modal window and closes that window with its first button: Yes
    ''' in a Yes/No message box, OK in FenVersion. Returns the window, or Nothing if none opened.
    ''' </summary>
    Function RepondModal(ByVal Action As Action) As Form
        Dim Modale As Form = Nothing
        Dim Minuteur As New Timer With {.Interval = 50}
        AddHandler Minuteur.Tick, Sub()
                                      Modale = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(M) M.Modal)
                                      If Modale IsNot Nothing Then
                                          Minuteur.Stop()
                                          Modale.Controls.OfType(Of Button)().First().PerformClick()
                                      End If
                                  End Sub
        Minuteur.Start()
        Action()
        Minuteur.Dispose()
        Return Modale
    End Function

End Module
