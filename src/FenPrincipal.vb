''' <summary>
''' Main game window. The puzzle table is read from the .dat file named after the assembly. Its
''' column 1 holds the solved mark, so rewriting that file on exit is what keeps the marks for the
''' next session.
''' </summary>
Friend Class FenPrincipal
	'*-- DingBat
	'*--
	'*--    Donne un DingBat à deviner à partir du tableau de DingBats
	'*--    Si les cases choisies donnent la bonne phrase avec le bon DingBat
	'*--       alors on indique que le couple DingBat/Phrase a déjà été résolu
	'*--            et celui-ci n'apparaitra plus parmi ceux proposés au hasard
	'*--
	'*-- Principales recherches :
	'*-- liste déroulante, images
	'*----------------------------------------------------------------

	Const CaseMax As Integer = 74

	Public EntDingBat As String                 'commentaires en-tête du fichier
	''' <summary>
	''' The first index is the column and the second is the puzzle row. Column 0 is the number used
	''' in the image name and the list, column 1 is "*" once solved, and column 2 is the phrase. The
	''' list text offsets assume every number is four characters long.
	''' </summary>
	Public Tbl_DingBat(,) As String         'tableau de mots par lignes pour ne garder que les 4 colonnes utiles

	'Tableau de champs cases
	ReadOnly Phrase(CaseMax) As Label
	ReadOnly Lettres(CaseMax) As Label

	'déclaration des variables globales
	Dim PhraseTexte As String               'Phrase à trouver (avec espaces soulignant un mot)
	Dim TabLettres As String                'Sert à déplacer les lettres dans le tableau
	Dim CaseActive As Integer               'Case de droite sélectionnée
	''' <summary>
	''' OLE colour integers, converted with ColorTranslator.FromOle wherever they are used.
	''' </summary>
	Dim CouleurActif As Integer
	Dim CouleurPassif As Integer
	Dim DossImages As String                'Dossier contenant les images des DingBats
	ReadOnly Largeur As Integer = 15        'Gestion de la taille de la grille
	ReadOnly Hauteur As Integer = 5         'Gestion de la taille de la grille
    ''' <summary>
    ''' While True, DimFen and the list's SelectedIndexChanged handler do nothing. This stops layout
    ''' from touching cell labels that do not exist yet, and stops list edits from reloading the
    ''' puzzle.
    ''' </summary>
    Dim Init As Boolean = True              'True tant que l'application n'est pas initialisée


    Private Sub Btn_APropos_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BtnVersion.Click
        FenVersion.ShowDialog()
        Initialisations()                       'Met à jour le lieu d'enregistrement éventuellement modifié
    End Sub

    Private Sub FenPrincipal_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Initialisations()                       'Initialise l'application
        If LitInit("Démarrage") = "VersionDem" Then FenVersion.ShowDialog()
    End Sub

    Private Sub Initialisations()
        'initialisation de la fenêtre
        InitialisationsDebutApplication()
        InitialisationsLibellesApplication()
        Randomize()
        CouleurPassif = LitInit("Cpassif")
        CouleurActif = LitInit("Cactif")
        DossImages = LitInit("DossImages")

        'initialisation des caractéristiques des boutons
        BtnRaz.Text = TxtMsg("RazDingBat")
        ToolTip.SetToolTip(BtnRaz, TxtMsg("IB_Raz"))

        BtnAleatoire.Text = TxtMsg("Aleatoire")
        ToolTip.SetToolTip(BtnAleatoire, TxtMsg("IB_Aleatoire"))

        BtnPhrase.Text = TxtMsg("Phrase")
        ToolTip.SetToolTip(BtnPhrase, TxtMsg("IB_Phrase"))

        BtnLettres.Text = TxtMsg("Lettres")
        ToolTip.SetToolTip(BtnLettres, TxtMsg("IB_Lettres"))

        BtnAide.Text = TxtMsg("AideLettre")
        ToolTip.SetToolTip(BtnAide, TxtMsg("IB_AideLettre"))

        BtnSolution.Text = TxtMsg("Solution")
        ToolTip.SetToolTip(BtnSolution, TxtMsg("IB_Solution"))

        ToolTip.SetToolTip(ListeNumeros, TxtMsg("IB_ListeNumeros"))

        ' The table, the cells and the list are made once, while Init is still True: a second pass,
        ' after FenVersion, keeps the marks found since the start, the puzzle in play and the cells
        ' laid out by DimFen.
        If Init = True Then
        'lecture du fichier des DingBats
        Tbl_OuvreFich(My.Application.Info.AssemblyName & ".dat", Tbl_Lecture)
        ' EntDingBat keeps the file header so that FermeAppli can write it back with the table.
        EntDingBat = Tbl_LitFich(Tbl_DingBat)
        Tbl_FermeFich(Tbl_Lecture)

        'création des cases de la phrase
        Dim I As Integer, J As Integer, K As Integer
        For J = 0 To Hauteur - 1
            For K = 0 To Largeur - 1
                I = J * Largeur + K
                Phrase(I) = New Label
                Controls.Add(Phrase(I))
                With Phrase(I)
                    AddHandler .Click, AddressOf Phrase_Click
                    AddHandler .DoubleClick, AddressOf Phrase_DoubleClick
                    ' Mid(Name, 7) in the click handlers recovers the index from this name, so the
                    ' prefix must stay six characters long.
                    .Name = "Phrase" & Trim(Str(I))
                    .AutoSize = False
                    .BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                    .Visible = False
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                    ' The labels are added to the form, not to the group boxes they overlap, so
                    ' they must be brought to the front to be seen.
                    .BringToFront()
                End With
                ToolTip.SetToolTip(Phrase(I), TxtMsg("SelectCase"))
            Next
        Next

        'Placage des lettres en dessous de la phrase
        For J = 0 To Hauteur - 1
            For K = 0 To Largeur - 1
                I = J * Largeur + K
                Lettres(I) = New Label
                Controls.Add(Lettres(I))
                With Lettres(I)
                    AddHandler .DoubleClick, AddressOf Lettres_DoubleClick
                    ' Lettres_DoubleClick reads the index with Mid(Name, 8), which relies on this
                    ' seven-character prefix.
                    .Name = "Lettres" & Trim(Str(I))
                    .AutoSize = False
                    .BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                    .Visible = False
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                    .BringToFront()
                End With
                ToolTip.SetToolTip(Lettres(I), TxtMsg("SelectLettre"))
            Next
        Next

        'Remplissage de la liste des numéros d'anagrammes
        Init = False
        ' Init is already False, so a change of width here raises SizeChanged and DimFen lays out
        ' the labels just created.
        Width = LitInit("LargFen")
        ListeNumeros.Items.Clear()
        Dim Num As Integer
        For Num = 0 To Tbl_DingBat.GetLength(1) - 1
            ListeNumeros.Items.Add(Tbl_DingBat(0, Num) & " " & Tbl_DingBat(1, Num))
        Next
        ' With Init False, setting the text selects the item saved by FermeAppli and loads that
        ' puzzle through SelectedIndexChanged.
        ListeNumeros.Text = ListeNumeros.Items(LitInit("NumDing")).ToString
        End If
        Comptage()
    End Sub

    Private Sub Lettres_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim Index As Integer = Mid(CType(eventSender, System.Windows.Forms.Label).Name, 8)
        SelectLettre(Index)
    End Sub

    Private Sub Touches_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        '------------------------------------------------------------------
        '--      Recherche de la lettre tapée au clavier et sélection de celle-ci
        '------------------------------------------------------------------
        Dim Lettre As String = UCase(eventArgs.KeyChar)
        '--           ELSE on recherche la lettre correspondante
        Select Case Lettre
            ' Because TabLettres is sorted, the first match is as good as any duplicate.
            Case "A" To "Z", "-", "'"
                Dim Index As Integer = -1
                Dim I As Integer
                For I = 0 To TabLettres.Length - 1
                    If Lettre = TabLettres(I) Then
                        Index = I
                        Exit For
                    End If
                Next I
                If Index <> -1 Then SelectLettre(Index)
        End Select

    End Sub

    ''' <summary>
    ''' A letter already in the active cell is appended to TabLettres. Appending at the end leaves
    ''' Index on the same character. An empty cell holds a single space.
    ''' </summary>
    Private Sub SelectLettre(ByVal Index As Integer)
        '------------------------------------------------------------------
        '--      Etant donné le Tableau de Lettres
        '--                        et l'index de la lettre à mettre dans la case active,
        '--      On insère la lettre dans la case active et on la supprime du tableau
        '--                   s'il n'y a pas de lettre dans la case active
        '------------------------------------------------------------------

        '-- remise de la lettre de la case active au tableau de lettres
        If Phrase(CaseActive).Text <> " " Then TabLettres = TabLettres & Phrase(CaseActive).Text
        '-- mise de la lettre sélectionnée dans la case active et suppression du tableau de lettres
        Phrase(CaseActive).Text = TabLettres(Index)
        ' Removes the character at zero-based Index: "ABCD" with Index 1 gives "A" & "CD" = "ACD".
        TabLettres = Mid(TabLettres, 1, Index) & Mid(TabLettres, Index + 2)
        '-- mise à jour des cases lettres
        MajLettres()
        '-- passage de la souris sur une "case passive"
        Phrase(CaseActive).BackColor = System.Drawing.ColorTranslator.FromOle(CouleurPassif)
        '-- sélection d'une case active (sauf si on les a toutes utilisées)
        Do
            ' Steps to the next visible cell, wrapping at the last one. At least one cell must be
            ' visible or the loop never exits.
            CaseActive += 1
            If CaseActive > CaseMax Then CaseActive = 0
            If Phrase(CaseActive).Visible Then Exit Do
        Loop
        Phrase(CaseActive).BackColor = System.Drawing.ColorTranslator.FromOle(CouleurActif)
        '-- tests si la solution a été trouvée
        TestTrouve()
    End Sub

    ''' <summary>
    ''' Runs only when no letters remain. Hidden cells hold " " and PhraseTexte is padded with
    ''' spaces to 75 characters, so the concatenation of all cells can equal it exactly.
    ''' </summary>
    Private Sub TestTrouve()
        '------------------------------------------------------------------
        '--      Test si la solution a été trouvée : toutes les lettres dans les bonnes cases
        '--                 (minimum 1 lettre par mot suggéré par l'image)
        '------------------------------------------------------------------
        Dim I As Integer
        Dim LaPhrase As String
        Dim Gagne As String
        Dim Position As Integer
        If TabLettres.Length = 0 Then
            '-- reconstitue la phrase courante avec ses lettres successives
            LaPhrase = ""
            For I = 0 To CaseMax
                LaPhrase = LaPhrase & Phrase(I).Text
            Next
            '-- compare avec la phrase à trouver pour l'affichage "Trouvé !"
            If LaPhrase = PhraseTexte Then
                Gagne = TxtMsg("Trouve")
                For I = 0 To Len(Gagne) - 1
                    ' Centres the message in the letter grid. For 7 characters, (74 - 7) / 2 =
                    ' 33.5, which CInt rounds to 34, so cells 34 to 40 are used.
                    Position = I + CInt((CaseMax - Len(Gagne)) / 2)
                    Lettres(Position).Text = Mid(Gagne, I + 1, 1)
                    Lettres(Position).Visible = True
                    Lettres(Position).Enabled = False
                    Lettres(Position).BackColor = System.Drawing.ColorTranslator.FromOle(CouleurActif)
                Next
                '-- marque le bon dans la liste déroulante
                Marquage()
            End If
        End If
    End Sub

    Private Sub Marquage()
        '------------------------------------------------------------------
        '--      Marquage du couple DingBat/Phrase = bon dans la liste
        '------------------------------------------------------------------
        Dim Nbre As Integer
        Dim I As Integer
        Dim NumligneCourante As Integer
        NumligneCourante = ListeNumeros.SelectedIndex
        '-- marquage du bon dans le tableau et la liste déroulante
        If Tbl_DingBat(1, NumligneCourante) <> "*" Then
            Tbl_DingBat(1, NumligneCourante) = "*"
            ' Replacing the selected item can raise SelectedIndexChanged. Init makes the handler
            ' skip it, so the solved board is not reloaded.
            Init = True
            ' Keeps the number and its space and adds the mark: "0012 " becomes "0012 *".
            ListeNumeros.Items(NumligneCourante) = Mid(ListeNumeros.Items(NumligneCourante).ToString, 1, 5) & "*"
            Init = False
        End If
        '-- remise à vrai de toutes les cases et sélection de la case 1
        Nbre = 0                                         'cpte le nbre de "bon"
        For I = 0 To Tbl_DingBat.GetLength(1) - 1
            If Tbl_DingBat(1, I) = "*" Then Nbre = Nbre + 1
        Next
        ' Once every puzzle is marked, all marks are cleared. BtnAleatoire_Click probes for an
        ' unmarked row and needs at least one.
        If Nbre = Tbl_DingBat.GetLength(1) Then RazDingbats()
        For I = 0 To CaseMax
            ' Disabled cells ignore Phrase_Click, so the finished board stays frozen until
            ' RazPhrase re-enables it.
            Phrase(I).Enabled = False
            Phrase(I).BackColor = System.Drawing.ColorTranslator.FromOle(CouleurActif)
        Next
        BtnSolution.Enabled = False
        BtnAide.Enabled = False
        Comptage()
    End Sub

    Private Sub RazDingbats()
        '------------------------------------------------------------------
        '--      Efface le marquage "bon" dans la liste des DingBats
        '------------------------------------------------------------------
        Dim Num As Integer
        For Num = 0 To Tbl_DingBat.GetLength(1) - 1
            Tbl_DingBat(1, Num) = ""
            ' Keeps the number and its space, dropping the mark, as Marquage and Comptage expect.
            ListeNumeros.Items(Num) = Mid(ListeNumeros.Items(Num).ToString, 1, 5)
        Next
    End Sub

    ''' <summary>
    ''' The letter is taken from the active cell. The Click that comes before every double-click has
    ''' already made the clicked cell active if it is enabled.
    ''' </summary>
    Private Sub Phrase_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        '------------------------------------------------------------------
        '--      Si double click sur une case avec une lettre, on l'efface de la case
        '--                                          et on l'ajoute au tableau de lettres
        '------------------------------------------------------------------

        If Phrase(CaseActive).Text <> " " Then
            '-- case sélectionnée = case qui contient une lettre à remettre dans le tableau de lettres
            TabLettres = TabLettres & Phrase(CaseActive).Text
            MajLettres()
            ' The single space is the empty-cell marker that SelectLettre, TestTrouve and
            ' BtnAide_Click test for.
            Phrase(CaseActive).Text = " "
        End If
    End Sub

    ''' <summary>
    ''' Enabled acts as the "selectable" flag: Marquage and BtnSolution_Click clear it, and
    ''' RazPhrase restores it.
    ''' </summary>
    Private Sub Phrase_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        '------------------------------------------------------------------
        '--      Si clique sur une case vide contenue dans le texte à deviner
        '--                 et si ce n'est pas la case active
        '--      et si ce n'est pas la dernière case de la ligne remplie et qui a déjà été éditée
        '--            alors on la sélectionne et on la rend active
        '------------------------------------------------------------------

        Dim Index As Integer
        Index = Mid(CType(eventSender, System.Windows.Forms.Label).Name, 7)
        'sélection d'une case si elle est contenue dans le mot du DingBat sélectionné
        ' et si ce n'est pas une case à remplir automatiquement
        If Phrase(Index).Enabled = True Then
            Phrase(CaseActive).BackColor = System.Drawing.ColorTranslator.FromOle(CouleurPassif)
            CaseActive = Index
            Phrase(CaseActive).BackColor = System.Drawing.ColorTranslator.FromOle(CouleurActif)
        End If

    End Sub

    Private Sub FenPrincipal_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        FermeAppli()
    End Sub

    Private Sub BtnQuitter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuitter.Click
        FermeAppli()
    End Sub

    ''' <summary>
    ''' Settings are saved first, then the .dat table is rewritten with the current marks. End stops
    ''' the process right after, so this is the last code to run.
    ''' </summary>
    Private Sub FermeAppli()
        'Sauvegarde des données de l'application dans le fichier .ini
        '------------------------------------------------------------------
        '--      Sauvegarde de la largeur de fenêtre (plein ecran ou non)
        '--      Sauvegarde de l'index du dingbat sélectionné
        '------------------------------------------------------------------
        EcritInit("LargFen", Width.ToString)
        EcritInit("NumDing", ListeNumeros.SelectedIndex.ToString)
        SauvegardeParametresIni()
        '--      On réécrit le tableau de dingbats avec les marques "bon" mises
        Tbl_OuvreFich(My.Application.Info.AssemblyName & ".dat", Tbl_Ecriture)
        Call Tbl_EcritFich(Tbl_DingBat, EntDingBat)
        Tbl_FermeFich(Tbl_Ecriture)
        End
    End Sub

    Private Sub BtnAleatoire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAleatoire.Click
        '------------------------------------------------------------------
        '--        Sélection au hasard d'un DingBat (s'il n'est pas marqué "Bon")
        '------------------------------------------------------------------
        Dim Num As Integer
        ' Rnd is in [0, 1), so Num starts between 0 and count - 1. The loop then steps to the next
        ' unmarked row, wrapping to 0.
        Num = Int(Tbl_DingBat.GetLength(1) * Rnd())
        While Tbl_DingBat(1, Num) = "*"
            Num = Num + 1
            If Num > Tbl_DingBat.GetLength(1) - 1 Then Num = 0
        End While
        AffDingbat(Num)
        ' When the index changes, SelectedIndexChanged calls AffDingbat again for the same puzzle.
        ListeNumeros.SelectedIndex = Num
    End Sub

    ''' <summary>
    ''' Cell text becomes "", not the " " marker, until BtnPhrase_Click reveals the cells.
    ''' </summary>
    Private Sub RazPhrase()
        '------------------------------------------------------------------
        '--      Raz valeurs et visible et active de chaque case
        '------------------------------------------------------------------
        Dim I As Integer
        For I = 0 To CaseMax
            Phrase(I).Text = ""
            Phrase(I).Visible = False
            Phrase(I).Enabled = True
            Phrase(I).BackColor = System.Drawing.ColorTranslator.FromOle(CouleurPassif)
            Lettres(I).Text = ""
            Lettres(I).Enabled = True
            Lettres(I).BackColor = System.Drawing.ColorTranslator.FromOle(CouleurPassif)
        Next
    End Sub

    ''' <summary>
    ''' The image file name is DossImages, "/Ding", the column-0 number and ".jpg". Image.FromFile
    ''' throws if that file is absent.
    ''' </summary>
    Private Sub AffDingbat(ByVal Num As Integer)
        '------------------------------------------------------------------
        '--      Affichage du DingBat numéro Num, placement des lettres et choix de la case à sélectionner
        '------------------------------------------------------------------
        Dim Ancienne As Image = DingBat.Image                   'libère l'image précédente et son fichier
        DingBat.Image = Image.FromFile(DossImages & "/Ding" & Tbl_DingBat(0, Num) & ".jpg")
        If Ancienne IsNot Nothing Then Ancienne.Dispose()

        PhraseTexte = Equilibrage(Tbl_DingBat(2, Num))             'phrase à trouver centrée

        CaseActive = 0                                          'case active = 1ere case avec quelque chose
        For I As Integer = 0 To PhraseTexte.Length - 1
            If PhraseTexte(I) <> " " Then
                CaseActive = I
                Exit For
            End If
        Next

        ' Emptying TabLettres before MajLettres hides every letter cell.
        TabLettres = ""                                         'mise de toutes les lettres dedans
        MajLettres()

        RazPhrase()                                             'remise à vide des cases et mots à trouver

        ' Buttons are enabled in play order: phrase cells, then letters, then hint and solution.
        BtnPhrase.Enabled = True                                'mise à vide de certains boutons
        BtnLettres.Enabled = False
        BtnSolution.Enabled = False
        BtnAide.Enabled = False
    End Sub

    ''' <summary>
    ''' Wraps words into 15-column lines and centres each one. It then centres the block vertically
    ''' in the five-row grid and pads the result to 75 characters.
    ''' </summary>
    Private Function Equilibrage(ByVal Ph As String) As String
        Dim LongSouhaitee As Integer = Largeur                  'longueur de ligne = 15 colonnes

        'décomposition de la phrase à mots dans un tableau
        Dim Tbl() As String
        Tbl = Split(Ph, " ")                                    'chargement de tableau des mots de la phrase

        'dimensionnement de la phrase à réécrire
        Dim NvPhrase As String
        NvPhrase = ""

        'initialisation du 1er mot
        Dim Mot As String
        Mot = Tbl(0)
        Dim LongueurDuMotEncours As Integer = Len(Mot)

        'chargement de la nouvelle phrase
        Dim Marge As String
        For I As Integer = 1 To Tbl.Length - 1
            ' A word joins the line when current + 1 space + word ≤ 15, that is, current + word <
            ' 15. A single word longer than 15 characters keeps its own overlong line.
            If LongueurDuMotEncours + Len(Tbl(I)) < LongSouhaitee Then
                'mise à jour du tableau des mots d'une ligne en ajoutant le mot suivant le 1er mot
                Mot = Mot & " " & Tbl(I)
                LongueurDuMotEncours = LongueurDuMotEncours + Len(Tbl(I)) + 1
            Else
                'la longueur de la ligne est dépassée
                'on lance le réétablissement du message de la ligne
                Marge = Space((LongSouhaitee - Len(Mot)) / 2)                       'Marge à ajouter de chaque coté
                ' For "LE CHAT" (7 characters), (15 - 7) / 2 gives 4 spaces before and 15 - 11 = 4
                ' after. An odd gap is rounded to even by the Integer conversion, so 4.5 gives 4.
                NvPhrase = NvPhrase & Marge & Mot & Space(LongSouhaitee - Len(Marge & Mot))
                'Re-initialisation pour la ligne suivante
                Mot = Tbl(I)
                LongueurDuMotEncours = Len(Tbl(I))
            End If
        Next

        'Rajout de la fin du mot
        Marge = Space((LongSouhaitee - Len(Mot)) / 2)
        NvPhrase = NvPhrase & Marge & Mot & Space(LongSouhaitee - Len(Marge & Mot))
        'Mot multiligne
        If Len(NvPhrase) < 2 * LongSouhaitee Then NvPhrase = Space(LongSouhaitee) & NvPhrase
        ' Together with the line above, one line is pushed to row 2 of rows 0 to 4, and two lines
        ' to rows 1 and 2. Three or more lines start at row 0.
        If Len(NvPhrase) < 3 * LongSouhaitee Then NvPhrase = Space(LongSouhaitee) & NvPhrase

        'rajout blancs en fin pour éviter les pb
        NvPhrase = NvPhrase & Space(CaseMax - Len(NvPhrase) + 1)

        ' The padding assumes at most 75 characters. More than five lines make the Space count
        ' negative, and Space then throws.
        Equilibrage = NvPhrase
    End Function

    Private Sub BtnLettres_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLettres.Click
        '------------------------------------------------------------------
        '--      Cré le tableau LettresEpars à partir de la Phrase donnée
        '------------------------------------------------------------------

        BtnLettres.Enabled = False

        TabLettres = ""                                      'la phrase contient une case pour chaque lettre,
        'mais   sans les blancs et sans les traits d'union pour les mots composés
        'donc il nous faut éliminer les vides.
        For I As Integer = 0 To PhraseTexte.Length - 1       'récupération en lettres du DingBat sélectionné
            ' Only spaces are dropped. Hyphens and apostrophes become letters to place, which the
            ' keyboard handler accepts.
            If PhraseTexte(I) <> " " Then
                TabLettres = TabLettres & PhraseTexte(I)
            End If
        Next
        MajLettres()

        BtnSolution.Enabled = True
        BtnAide.Enabled = True

    End Sub

    Private Sub MajLettres()
        '--  Tri des lettres
        Dim ValTemp As String
        Dim NvTri As Boolean = True
        While NvTri = True
            NvTri = False
            For I As Integer = 1 To TabLettres.Length - 1
                If TabLettres(I - 1) > TabLettres(I) Then
                    ValTemp = TabLettres(I - 1)
                    ' The Mid statement is one-based, so these two lines swap zero-based positions
                    ' I - 1 and I.
                    Mid(TabLettres, I, 1) = TabLettres(I)
                    Mid(TabLettres, I + 1, 1) = ValTemp
                    NvTri = True
                End If
            Next
        End While

        '-- mise à jour des lettres visibles (remise à vrai des lettres présentes dans TabLettres)
        '-- et visuelle des cases
        For I As Integer = 0 To TabLettres.Length - 1
            Lettres(I).Text = TabLettres(I)
            Lettres(I).Visible = True
        Next

        '-- mise à faux des lettres dont l'indice est > index de la dernière lettre
        For I As Integer = TabLettres.Length To CaseMax
            ' TabLettres must never hold more than 75 characters, the number of letter cells.
            Lettres(I).Text = " "                                   'affichage d'une case vide
            Lettres(I).Visible = False
        Next

    End Sub

    Private Sub ListeNumeros_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListeNumeros.SelectedIndexChanged
        If Init = True Then Exit Sub
        AffDingbat(ListeNumeros.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Makes active the first empty cell whose solution letter equals the random letter. If none
    ''' matches, the letter goes into the current active cell. Hidden cells never match, since
    ''' TabLettres holds no spaces.
    ''' </summary>
    Private Sub BtnAide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAide.Click
        '------------------------------------------------------------------
        '--      Choisit au hasard une lettre dans le tableau à placer dans une case de la phrase
        '------------------------------------------------------------------
        Dim R As Integer
        If TabLettres = "" Then Exit Sub                        'toutes les lettres sont placées
        ' With 5 letters, 4 * Rnd rounds to 0 through 4, and the two ends are half as likely as
        ' the others.
        R = CInt((TabLettres.Length - 1) * Rnd())
        '-- cherche la case de la phrase en cours ayant cette lettre
        For I As Integer = 0 To PhraseTexte.Length - 1
            If TabLettres(R) = PhraseTexte(I) And Phrase(I).Text = " " Then
                '-- Sélectionne la case trouvée
                Phrase(CaseActive).BackColor = System.Drawing.ColorTranslator.FromOle(CouleurPassif)
                CaseActive = I
                Exit For
            End If
        Next
        SelectLettre(R)
    End Sub

    Private Sub BtnSolution_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSolution.Click
        '------------------------------------------------------------------
        '--      met toutes les lettres de la phrase à trouver dans les bonnes cases
        '------------------------------------------------------------------
        Dim J As Integer
        If MsgBox(TxtMsg("SurSolution"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            For J = 0 To CaseMax
                Phrase(J).Text = PhraseTexte(J)
                Phrase(J).Enabled = False
                Lettres(J).Text = " "                                   'affichage d'une case vide
                Lettres(J).Visible = False
            Next
            TabLettres = ""                                         'plus aucune lettre à placer
            BtnSolution.Enabled = False
            BtnAide.Enabled = False
            Marquage()
        End If
    End Sub

    Private Sub BtnRaz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRaz.Click
        '------------------------------------------------------------------
        '--      Raz "bon" dans le tableau DingBat puis affichage DingBat
        '------------------------------------------------------------------
        If MsgBox(TxtMsg("SurRaz"), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            RazDingbats()
            Comptage()
        End If
    End Sub

    Private Sub Comptage()
        Dim Cpt As Integer
        Cpt = 0
        For I As Integer = 0 To ListeNumeros.Items.Count - 1
            ' Counts items whose text from the sixth character on is exactly "*", such as "0012
            ' *".
            If Mid(ListeNumeros.Items(I).ToString, 6) = "*" Then Cpt = Cpt + 1
        Next
        Text = My.Application.Info.AssemblyName & " - " & Cpt & " / " & ListeNumeros.Items.Count & TxtMsg("CptDing")
    End Sub

    Private Sub BtnPhrase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPhrase.Click
        '------------------------------------------------------------------
        '--      Affichage de la Phrase avec toutes les cases (vide et pleines)
        '------------------------------------------------------------------
        For I As Integer = 0 To CaseMax
            Phrase(I).Text = " "                                   'affichage d'une case vide
            Phrase(I).Visible = PhraseTexte(I) <> " "
        Next
        BtnPhrase.Enabled = False
        BtnLettres.Enabled = True
    End Sub

    Private Sub GB_Lettres_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GB_Lettres.MouseDoubleClick
        MsgBox(DingBat.Width)

    End Sub

    '------------------------------------------------------------------
    '--       Redimensionnement de fenetre
    '------------------------------------------------------------------
    Private Sub DimFen() Handles MyBase.SizeChanged
        ' Everything is sized from the form width. Setting Width or Height below raises
        ' SizeChanged again, and that nested pass computes the same sizes, so it settles.
        If Init = True Then Exit Sub
        'dingbat
        If Me.Width < 834 Then Me.Width = 834
        ' At width 845 the image is 400 × 320, with a left margin of CInt(400 / 35) = 11.
        Me.DingBat.Width = 400 * Me.Width / 845
        Me.DingBat.Height = Me.DingBat.Width * 4 / 5
        Me.DingBat.Left = Me.DingBat.Width / 35

        'labels
        Me.GB_Lettres.Width = Me.DingBat.Width
        Me.GB_Phrase.Width = Me.GB_Lettres.Width

        ' The two group boxes share the image height: 320 gives 159 each, and the letters box
        ' starts at 159 + 15 = 174.
        Me.GB_Lettres.Height = CInt(Me.DingBat.Height / 2) - 1
        Me.GB_Phrase.Height = Me.GB_Lettres.Height

        Me.GB_Lettres.Left = Me.DingBat.Width + CInt(Me.DingBat.Width / 20)
        Me.GB_Phrase.Left = Me.GB_Lettres.Left
        Me.GB_Lettres.Top = Me.GB_Lettres.Height + 15


        'Panel des boutons
        Me.Height = Me.DingBat.Height + 110
        ' At width 845, Esp = CInt(235 / 9.5) + 61 = 25 + 61 = 86 pixels between button lefts. The
        ' form height is then 320 + 110 = 430.
        Dim Esp As Integer = CInt((Me.Width - 610) / 9.5) + 61

        'Boutons dessous la fenetre
        BtnQuitter.Top = Me.Height - 85
        BtnQuitter.Left = Me.DingBat.Left                               'Gauche DingBat
        BtnVersion.Top = BtnQuitter.Top
        BtnVersion.Left = BtnQuitter.Left + Esp                         'BtnQuitter.left + Taille des boutons
        BtnRaz.Top = BtnQuitter.Top
        BtnRaz.Left = BtnVersion.Left + Esp
        ListeNumeros.Top = BtnQuitter.Top + 5
        ListeNumeros.Left = BtnRaz.Left + Esp
        BtnAleatoire.Top = BtnQuitter.Top
        BtnAleatoire.Left = ListeNumeros.Left + Esp

        BtnPhrase.Top = BtnQuitter.Top
        BtnPhrase.Left = BtnAleatoire.Left + Esp
        BtnLettres.Top = BtnQuitter.Top
        BtnLettres.Left = BtnPhrase.Left + Esp
        BtnAide.Top = BtnQuitter.Top
        BtnAide.Left = BtnLettres.Left + Esp
        BtnSolution.Top = BtnQuitter.Top
        BtnSolution.Left = BtnAide.Left + Esp

        IconeApp.Top = BtnQuitter.Top - 5
        IconeApp.Left = Me.Width - CInt(Esp * 0.8)

        'Redimensionnements des cases
        Dim CoteCase As Integer = GB_Lettres.Width / 16
        ' Cells are a sixteenth of the box width, so 15 cells plus the 10-pixel offset fit: 400
        ' gives 25-pixel cells, and 10 + 375 = 385. The font size is a thirtieth of the image
        ' width, 13 at 400.
        Dim FonteCase As Integer = DingBat.Width / 30

        Dim I As Integer, J As Integer, K As Integer
        For J = 0 To Hauteur - 1
            For K = 0 To Largeur - 1
                I = J * Largeur + K
                With Phrase(I)
                    .Height = CoteCase
                    .Width = .Height
                    .Font = New Font("Comic Sans MS", FonteCase, FontStyle.Regular)
                    .Left = GB_Phrase.Left + 10 + K * CoteCase               'Décalage latéral de 10 pxl
                    ' Phrase rows are spaced 3 pixels apart, while the letter rows below touch.
                    .Top = GB_Phrase.Top + 15 + J * (CoteCase + 3)
                End With
            Next
        Next

        'Placage des lettres en dessous de la phrase
        For J = 0 To Hauteur - 1
            For K = 0 To Largeur - 1
                I = J * Largeur + K
                With Lettres(I)
                    .Height = CoteCase
                    .Width = .Height
                    .Font = New Font("Comic Sans MS", FonteCase, FontStyle.Regular)
                    .Left = GB_Lettres.Left + 10 + K * CoteCase               'Décalage latéral de 10 pxl
                    .Top = GB_Lettres.Top + 15 + J * (CoteCase)
                End With
            Next
        Next

    End Sub

End Class
