Imports System.IO
Imports System.Reflection

''' <summary>
''' The game's jobs, each through FenPrincipal as the program starts it, in a folder holding a copy
''' of the shipped data. Puzzle 0001 is SOLEIL, laid out in cells 34 to 39.
''' </summary>
Public Class FenPrincipalTests
    Implements IDisposable

    ''' <summary>
    ''' Fields initialise in declaration order and xUnit makes a new instance for each test, so
    ''' every test first gets a fresh folder set as the working directory, and only then does Ouvre
    ''' start a window that reads its .ini, .msg and .dat files from that folder.
    ''' </summary>
    ReadOnly Dossier As String = NouveauDossier()
    ReadOnly F As FenPrincipal = Ouvre()

    ''' <summary>
    ''' xUnit calls this after each test. It disposes the window that Ouvre showed, so no form from
    ''' an earlier test stays open while later tests look up Application.OpenForms.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        F.Dispose()
    End Sub

    ''' <summary>
    ''' Lettres is enabled only after Phrase has been clicked, as the test on Phrase checks, so the
    ''' two clicks must come in this order.
    ''' </summary>
    Private Sub MontreLettres()
        F.BtnPhrase.PerformClick()
        F.BtnLettres.PerformClick()
    End Sub

    <Fact> Public Sub Demarrage_ChargeParametresMessagesEtTable()
        ' Each item is the puzzle number, a space, then "*" when that puzzle is found. The shipped
        ' table marks only 0006, which is why the title reads 1 / 6.
        Assert.Equal({"0001 ", "0002 ", "0003 ", "0004 ", "0005 ", "0006 *"}, F.ListeNumeros.Items.Cast(Of String)())
        Assert.Equal(0, F.ListeNumeros.SelectedIndex)
        Assert.NotNull(F.DingBat.Image)
        Assert.Equal("DorsaNia - 1 / 6 DingBats trouvés", F.Text)
        Assert.Equal("Phrase", F.BtnPhrase.Text)
        Assert.Equal(845, F.Width)
        ' The 150 labels are exactly the 75 Phrase cells and the 75 Lettres cells that Grille
        ' reads.
        Assert.Equal(150, F.Controls.OfType(Of Label)().Count())
    End Sub

    <Fact> Public Sub Demarrage_VersionDemOuvreFenVersionDAbord()
        ' F is disposed first. The unmodified shipped .ini still has Démarrage set to VersionDem,
        ' so the next Ouvre opens FenVersion modally during Load. RepondModal clicks OK, and the
        ' start then carries on to select item 0.
        F.Dispose()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DorsaNia.ini"), Path.Combine(Dossier, "DorsaNia.ini"), True)
        Dim Suivante As FenPrincipal = Nothing
        Dim Fen As Form = RepondModal(Sub() Suivante = Ouvre())
        Assert.IsType(Of FenVersion)(Fen)
        Assert.Equal(0, Suivante.ListeNumeros.SelectedIndex)
        Suivante.Dispose()
    End Sub

    <Fact> Public Sub ChoixNumero_ChargeImageEtPhrase()
        Dim Avant As Image = F.DingBat.Image
        F.ListeNumeros.SelectedIndex = 4
        Assert.NotSame(Avant, F.DingBat.Image)
        F.BtnPhrase.PerformClick()
        ' The grids are five rows of 15 cells, and a one-line phrase sits on the middle row, cells
        ' 30 to 44. This 14-character phrase is offset by (15 − 14) / 2 = 0.5, which gives 0, so
        ' it takes cells 30 to 43 and leaves 31 blanks.
        Assert.Equal(Space(30) & "__ ___________" & Space(31), Grille(F, "Phrase"))
    End Sub

    <Fact> Public Sub Aleatoire_ChoisitUnDingBatNonTrouve()
        For I As Integer = 0 To 5
            ' Every puzzle except index 3 is marked found, so index 3 is the only one the random
            ' choice can land on.
            F.Tbl_DingBat(1, I) = If(I = 3, "", "*")
        Next
        F.BtnAleatoire.PerformClick()
        Assert.Equal(3, F.ListeNumeros.SelectedIndex)
        Assert.True(F.BtnPhrase.Enabled)
    End Sub

    <Fact> Public Sub Phrase_MontreLesCasesDesLettres()
        ' Before Phrase is clicked, all 75 cells are hidden.
        Assert.Equal(Space(75), Grille(F, "Phrase"))
        F.BtnPhrase.PerformClick()
        Assert.Equal(Space(34) & "______" & Space(35), Grille(F, "Phrase"))
        Assert.False(F.BtnPhrase.Enabled)
        Assert.True(F.BtnLettres.Enabled)
    End Sub

    <Fact> Public Sub Lettres_MontreLesLettresTrieesEtActiveAideEtSolution()
        MontreLettres()
        ' The letters of SOLEIL are shown sorted, E I L L O S, from cell 0 onward.
        Assert.Equal("EILLOS" & Space(69), Grille(F, "Lettres"))
        Assert.False(F.BtnLettres.Enabled)
        Assert.True(F.BtnAide.Enabled)
        Assert.True(F.BtnSolution.Enabled)
    End Sub

    <Fact> Public Sub Placer_ParClicDoubleClicEtClavier()
        MontreLettres()
        ' A click makes the cell active, and the active cell takes the colour given by this OLE
        ' value.
        Declenche(Cellule(F, "Phrase36"), "Click", EventArgs.Empty)
        Assert.Equal(ColorTranslator.FromOle(8454143), Cellule(F, "Phrase36").BackColor)
        ' Lettres2 is the first L of EILLOS. Double-clicking it puts L into active cell 36 and
        ' moves the active cell to 37, where the typed e goes. The remaining letters close up to
        ' ILOS.
        Declenche(Cellule(F, "Lettres2"), "DoubleClick", EventArgs.Empty)
        Tape(F, "e")
        Assert.Equal(Space(34) & "__LE__" & Space(35), Grille(F, "Phrase"))
        Assert.Equal("ILOS" & Space(71), Grille(F, "Lettres"))
        ' A double-click on a filled cell gives its letter back.
        Declenche(Cellule(F, "Phrase36"), "Click", EventArgs.Empty)
        Declenche(Cellule(F, "Phrase36"), "DoubleClick", EventArgs.Empty)
        Assert.Equal(Space(34) & "___E__" & Space(35), Grille(F, "Phrase"))
        Assert.Equal("ILLOS" & Space(70), Grille(F, "Lettres"))
        ' From the last cell, the next active cell is the first visible one.
        F.Tbl_DingBat(2, 1) = "LE PETIT CHAT DE MA VOISINE EST UN VRAI PETIT ANTICONFORMISTE"
        ' Selecting an item reloads the puzzle from Tbl_DingBat, so the edited phrase is used and
        ' the file is left untouched.
        F.ListeNumeros.SelectedIndex = 1
        MontreLettres()
        Declenche(Cellule(F, "Phrase74"), "Click", EventArgs.Empty)
        Tape(F, "e")
        Assert.Equal("E", Cellule(F, "Phrase74").Text)
        ' Cell 0 is passed over, so cell 1 is the first visible cell in this layout.
        Assert.Equal(ColorTranslator.FromOle(8454143), Cellule(F, "Phrase1").BackColor)
    End Sub

    <Fact> Public Sub Trouve_AfficheTrouveMarqueEtCompte()
        MontreLettres()
        ' Typing fills cells 34 to 39 in order. Once every letter is in place, the Lettres grid
        ' shows TROUVÉ! in cells 34 to 40 (34 + 7 + 34 = 75), and the puzzle is marked in both the
        ' list and column 1 of Tbl_DingBat.
        Tape(F, "soleil")
        Assert.Equal(Space(34) & "TROUVÉ!" & Space(34), Grille(F, "Lettres"))
        Assert.Equal("0001 *", F.ListeNumeros.Items(0))
        Assert.Equal("*", F.Tbl_DingBat(1, 0))
        Assert.Equal("DorsaNia - 2 / 6 DingBats trouvés", F.Text)
    End Sub

    <Fact> Public Sub Trouve_SeulementQuandChaqueLettreEstASaPlace()
        MontreLettres()
        ' The grid is full but with two letters swapped. The letter grid is then all hidden, and
        ' no mark is set.
        Tape(F, "soleli")
        Assert.Equal(Space(34) & "SOLELI" & Space(35), Grille(F, "Phrase"))
        Assert.Equal(Space(75), Grille(F, "Lettres"))
        Assert.Equal("", F.Tbl_DingBat(1, 0))
        Assert.Equal("0001 ", F.ListeNumeros.Items(0))
    End Sub

    <Fact> Public Sub Trouve_LeDernierNonMarqueEffaceToutesLesMarques()
        ' Every puzzle except 0001 is marked, so solving 0001 leaves none unfound. All marks are
        ' then cleared, giving 0 / 6 rather than 6 / 6.
        For I As Integer = 1 To 5
            F.Tbl_DingBat(1, I) = "*"
        Next
        MontreLettres()
        Tape(F, "soleil")
        For I As Integer = 0 To 5
            Assert.Equal("", F.Tbl_DingBat(1, I))
        Next
        Assert.Equal("0001 ", F.ListeNumeros.Items(0))
        Assert.Equal("0006 ", F.ListeNumeros.Items(5))
        Assert.Equal("DorsaNia - 0 / 6 DingBats trouvés", F.Text)
    End Sub

    <Fact> Public Sub Aide_PlaceUneLettreDansUneCaseQuiLaVeut()
        MontreLettres()
        F.BtnAide.PerformClick()
        ' SOLEIL occupies cells 34 to 39. Exactly one of them gets a letter, it is the right
        ' letter for that position, and five letters remain.
        Dim Vue As String = Grille(F, "Phrase").Substring(34, 6)
        Dim Placees As Integer() = Enumerable.Range(0, 6).Where(Function(I) Vue(I) <> "_"c).ToArray()
        Assert.Single(Placees)
        Assert.Equal("SOLEIL"(Placees(0)), Vue(Placees(0)))
        Assert.Equal(5, Grille(F, "Lettres").Trim().Length)
        ' Every letter placed, in the wrong order: the hint has nothing left to give.
        Tape(F, Grille(F, "Lettres").Trim())
        Dim Placee As String = Grille(F, "Phrase")
        F.BtnAide.PerformClick()
        Assert.Equal(Placee, Grille(F, "Phrase"))
    End Sub

    <Fact> Public Sub Solution_ApresOuiPlaceLaPhraseEtMarque()
        MontreLettres()
        ' Solution first asks Yes/No, and RepondModal answers Yes.
        RepondModal(Sub() F.BtnSolution.PerformClick())
        Assert.Equal(Space(34) & "SOLEIL" & Space(35), Grille(F, "Phrase"))
        Assert.Equal("0001 *", F.ListeNumeros.Items(0))
        Assert.False(F.BtnAide.Enabled)
    End Sub

    <Fact> Public Sub Raz_ApresOuiEffaceLesMarquesPuisCompteLesSuivantes()
        ' Raz asks for confirmation. Yes clears every mark, including the shipped one on 0006, so
        ' the count starts again from 0.
        RepondModal(Sub() F.BtnRaz.PerformClick())
        Assert.Equal("", F.Tbl_DingBat(1, 5))
        Assert.Equal("0006 ", F.ListeNumeros.Items(5))
        Assert.Equal("DorsaNia - 0 / 6 DingBats trouvés", F.Text)
        MontreLettres()
        Tape(F, "soleil")
        Assert.Equal("DorsaNia - 1 / 6 DingBats trouvés", F.Text)
    End Sub

    <Fact> Public Sub APropos_OuvreFenVersionPuisLeJeuContinue()
        MontreLettres()
        Tape(F, "soleil")
        F.ListeNumeros.SelectedIndex = 4
        MontreLettres()
        ' The first cell of 0005 is filled before FenVersion opens. The checks that follow show
        ' the mark, the 150 cells and the selection all survive the dialog.
        Tape(F, "u")
        Dim Fen As Form = RepondModal(Sub() F.BtnVersion.PerformClick())
        Assert.StartsWith("DorsaNia ", CType(Fen, FenVersion).LblVersion.Text)
        Assert.Equal("0001 *", F.ListeNumeros.Items(0))
        Assert.Equal(150, F.Controls.OfType(Of Label)().Count())
        Assert.Equal(4, F.ListeNumeros.SelectedIndex)
        ' These twelve characters fill the remaining cells of 0005 after the earlier u, with the
        ' space skipped. Found puzzles are then 0001, 0005 and 0006, giving 3 / 6.
        Tape(F, "narc-en-ciel")
        Assert.Equal("0005 *", F.ListeNumeros.Items(4))
        Assert.Equal("DorsaNia - 3 / 6 DingBats trouvés", F.Text)
    End Sub

    <Fact> Public Sub Redimension_DimFenPlaceImageBoutonsEtCases()
        ' At width 1000 the picture is 473 × 378 and the window is 488 high. The cells are
        ' 30-pixel squares.
        F.Width = 1000
        Assert.Equal(473, F.DingBat.Width)
        Assert.Equal(378, F.DingBat.Height)
        Assert.Equal(488, F.Height)
        Dim Cote As Integer = Cellule(F, "Phrase0").Width
        Assert.Equal(30, Cote)
        ' Cell 16 is the second cell of row 1. Horizontally it is exactly one side past cell 0, so
        ' cells touch with no gap. Phrase rows are 3 pixels apart, while Lettres rows touch.
        Assert.Equal(F.GB_Phrase.Left + 10 + Cote, Cellule(F, "Phrase16").Left)
        Assert.Equal(F.GB_Phrase.Top + 15 + Cote + 3, Cellule(F, "Phrase16").Top)
        Assert.Equal(F.GB_Lettres.Top + 15 + Cote, Cellule(F, "Lettres16").Top)
        ' 500 is raised to 834, so the width has a floor below the start width of 845.
        F.Width = 500
        Assert.Equal(834, F.Width)
    End Sub

    ''' <summary>
    ''' FermeAppli ends in End, which would stop the test run: this runs what it does before that,
    ''' then starts the program again in the same folder.
    ''' </summary>
    <Fact> Public Sub Quitter_LaRepriseRetrouveLargeurDingBatEtMarques()
        F.ListeNumeros.SelectedIndex = 2
        MontreLettres()
        RepondModal(Sub() F.BtnSolution.PerformClick())
        ' 900 is above the 834 floor, so it is kept and written to the .ini.
        F.Width = 900
        EcritInit("LargFen", F.Width.ToString)
        EcritInit("NumDing", F.ListeNumeros.SelectedIndex.ToString)
        SauvegardeParametresIni()
        Tbl_OuvreFich("DorsaNia.dat", Tbl_Ecriture)
        Tbl_EcritFich(F.Tbl_DingBat, F.EntDingBat)
        Tbl_FermeFich(Tbl_Ecriture)
        Dim Suivante As FenPrincipal = Ouvre()
        Assert.Equal(900, Suivante.Width)
        Assert.Equal(2, Suivante.ListeNumeros.SelectedIndex)
        Assert.Equal("0003 *", Suivante.ListeNumeros.Items(2))
        Suivante.Dispose()
    End Sub

    <Fact> Public Sub DoubleClicBoiteLettres_DonneLaLargeurDeLImage()
        ' A left double-click at (5, 5) on the letters box opens a message box. Its text is read
        ' through reflection from the message window's non-public field.
        Dim Message As Form = RepondModal(Sub() Declenche(F.GB_Lettres, "MouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)))
        Dim Texte As Object = Message.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Message)
        Assert.Equal(F.DingBat.Width.ToString, Texte)
    End Sub

    <Fact> Public Sub Equilibrage_CentreSurUneDeuxOuTroisLignes()
        F.BtnPhrase.PerformClick()
        Assert.Equal(Space(34) & "______" & Space(35), Grille(F, "Phrase"))
        F.ListeNumeros.SelectedIndex = 2
        F.BtnPhrase.PerformClick()
        Assert.Equal(Space(15) & "_______ __ ____" & "  ___ __ _____ " & Space(30), Grille(F, "Phrase"))
        F.ListeNumeros.SelectedIndex = 3
        F.BtnPhrase.PerformClick()
        Assert.Equal("  ___ __ _ __  " & "______ ____ __ " & "     _____     " & Space(30), Grille(F, "Phrase"))
    End Sub

End Class
