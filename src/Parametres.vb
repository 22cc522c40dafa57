''' <summary>
''' Settings and messages of the application. Both are Gestables tables, key in column 0 and value
''' in column 1: the settings in the .ini file and the messages in the .msg file, each named after
''' the assembly and read from the working directory.
''' </summary>
Module Parametres

    Dim Tbl_Ini(,) As String                'paramètres de l'application
    Dim EntIni As String                    'en-tête du fichier .ini
    Dim Tbl_Msg(,) As String                'libellés de l'application

    '----------------------------------------------------
    ' LECTURE DES PARAMETRES DU FICHIER .INI
    '----------------------------------------------------
    Public Sub InitialisationsDebutApplication()
        Tbl_OuvreFich(My.Application.Info.AssemblyName & ".ini", Tbl_Lecture)
        EntIni = Tbl_LitFich(Tbl_Ini)
        Tbl_FermeFich(Tbl_Lecture)
    End Sub

    '----------------------------------------------------
    ' LECTURE DES LIBELLES DU FICHIER .MSG
    '----------------------------------------------------
    Public Sub InitialisationsLibellesApplication()
        Tbl_OuvreFich(My.Application.Info.AssemblyName & ".msg", Tbl_Lecture)
        Tbl_LitFich(Tbl_Msg)
        Tbl_FermeFich(Tbl_Lecture)
    End Sub

    '----------------------------------------------------
    ' VALEUR D'UN PARAMETRE
    '   - Cle = le nom du paramètre
    '----------------------------------------------------
    Public Function LitInit(ByVal Cle As String) As String
        LitInit = Tbl_RechVal(Tbl_Ini, Cle, 0, 1)
    End Function

    '----------------------------------------------------
    ' MODIFICATION D'UN PARAMETRE (avant sauvegarde)
    '   - Cle = le nom du paramètre
    '   - Valeur = sa nouvelle valeur
    '----------------------------------------------------
    Public Sub EcritInit(ByVal Cle As String, ByVal Valeur As String)
        Tbl_Ini(1, Tbl_RechLig(Tbl_Ini, Cle, 0)) = Valeur
    End Sub

    '----------------------------------------------------
    ' SAUVEGARDE DES PARAMETRES DANS LE FICHIER .INI
    '----------------------------------------------------
    Public Sub SauvegardeParametresIni()
        Tbl_OuvreFich(My.Application.Info.AssemblyName & ".ini", Tbl_Ecriture)
        Tbl_EcritFich(Tbl_Ini, EntIni)
        Tbl_FermeFich(Tbl_Ecriture)
    End Sub

    '----------------------------------------------------
    ' LIBELLE D'UN MESSAGE
    '   - Cle = le nom du message
    '----------------------------------------------------
    Public Function TxtMsg(ByVal Cle As String) As String
        TxtMsg = Tbl_RechVal(Tbl_Msg, Cle, 0, 1)
    End Function

End Module
