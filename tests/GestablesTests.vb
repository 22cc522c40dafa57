Imports System.IO

''' <summary>
''' Module Gestables through its public calls. Tables are written as rows of cells joined by "|".
''' </summary>
Public Class GestablesTests

    ''' <summary>
    ''' The table is indexed (column, row). The width comes from the first row, so a shorter later
    ''' row throws. For example, Table("a|b", "c|d") gives T(1, 0) = "b" and T(0, 1) = "c".
    ''' </summary>
    Private Shared Function Table(ByVal ParamArray Lignes As String()) As String(,)
        Dim Cellules As String()() = Lignes.Select(Function(L) L.Split("|"c)).ToArray()
        Dim T(Cellules(0).Length - 1, Lignes.Length - 1) As String
        For Lig As Integer = 0 To Lignes.Length - 1
            For Col As Integer = 0 To Cellules(0).Length - 1
                T(Col, Lig) = Cellules(Lig)(Col)
            Next
        Next
        Return T
    End Function

    ''' <summary>
    ''' This is the inverse of Table: one string per row, with cells joined by "|".
    ''' </summary>
    Private Shared Function Lignes(ByVal T As String(,)) As String()
        Return Enumerable.Range(0, T.GetLength(1)).Select(
            Function(Lig) String.Join("|", Enumerable.Range(0, T.GetLength(0)).Select(Function(Col) T(Col, Lig)))).ToArray()
    End Function

    ''' <summary>
    ''' Returns the cells of column Col from top to bottom.
    ''' </summary>
    Private Shared Function Colonne(ByVal T As String(,), ByVal Col As Integer) As String()
        Return Enumerable.Range(0, T.GetLength(1)).Select(Function(Lig) T(Col, Lig)).ToArray()
    End Function

    ''' <summary>
    ''' Two Dupont rows and two Lyon rows let the checks tell a first match from a match on several
    ''' criteria.
    ''' </summary>
    ReadOnly Personnes As String(,) = Table("1|Dupont|Jean|Paris", "2|Martin|Anne|Lyon", "4|Dupont|Paul|Lyon")

    <Fact> Public Sub Recherches_PremiereLigneTrouveeOuErreur()
        ' The first match wins: Dupont finds row 0 and returns Paris. With no match,
        ' Tbl_ValStrErreur is returned.
        Assert.Equal("Paris", Tbl_RechVal(Personnes, "Dupont", 1, 3))
        Assert.Equal(Tbl_ValStrErreur, Tbl_RechVal(Personnes, "Durand", 1, 3))
        ' Tbl_Rech2Val returns two columns joined by a space. Tbl_RechVal2 instead matches the key
        ' against two columns joined by a space, so "Dupont Paul" finds row 2 and returns its
        ' column 0.
        Assert.Equal("Anne Lyon", Tbl_Rech2Val(Personnes, "2", 0, 2, 3))
        Assert.Equal("4", Tbl_RechVal2(Personnes, "Dupont Paul", 1, 2, 0))
        Assert.Equal(Tbl_ValStrErreur, Tbl_RechVal2(Personnes, "Dupont Anne", 1, 2, 0))
        Assert.Equal(1, Tbl_RechLig(Personnes, "Lyon", 3))
        ' Every key and column pair must match. Dupont with Lyon gives row 2, and adding Jean
        ' leaves no row, so the result is -1.
        Assert.Equal(2, Tbl_RechLig(Personnes, "Dupont", 1, "Lyon", 3))
        Assert.Equal(-1, Tbl_RechLig(Personnes, "Dupont", 1, "Lyon", 3, "Jean", 2))
        Assert.Equal(2, Tbl_Rech2Lig(Personnes, "Paul Lyon", 2, 3))
        Assert.Equal(-1, Tbl_RechLig(Table("a|b"), "c", 0))
    End Sub

    <Fact> Public Sub ModificationsDeLignes()
        Dim T As String(,) = Table("A|1", "B|2", "C|3", "D|4")
        ' ModLig overwrites row 1 and AjoutLigFin appends E. AjoutLigOrd places A2 at row 1,
        ' shifting the later rows down.
        Tbl_ModLig(T, {"B", "20"}, 1)
        Tbl_AjoutLigFin(T, {"E", "5"})
        Tbl_AjoutLigOrd(T, {"A2", "15"}, 1)
        Assert.Equal({"A|1", "A2|15", "B|20", "C|3", "D|4", "E|5"}, Lignes(T))
        ' SuppLigTri removes row 1 and moves the later rows up, keeping their order.
        Tbl_SuppLigTri(T, 1)
        Assert.Equal({"A|1", "B|20", "C|3", "D|4", "E|5"}, Lignes(T))
        ' SuppLigFin moves the last row, E, into the removed row 1 and shrinks the table, so order
        ' is not kept.
        Tbl_SuppLigFin(T, 1)
        Assert.Equal({"A|1", "E|5", "C|3", "D|4"}, Lignes(T))
        ' Rows 0 and 3 are swapped.
        Tbl_InvElem(T, 0, 3)
        Assert.Equal({"D|4", "E|5", "C|3", "A|1"}, Lignes(T))
    End Sub

    <Fact> Public Sub Fichier_EcritPuisRelitEnteteEtCellules()
        Dim Nom As String = Path.GetTempFileName()
        Dim T As String(,) = Table("0001||SOLEIL", "0002|*|L'HABIT")
        Tbl_OuvreFich(Nom, Tbl_Ecriture)
        Tbl_EcritFich(T, "En-tête")
        Tbl_FermeFich(Tbl_Ecriture)
        ' The line after the header gives the table's size, 3 columns and 2 rows, separated by
        ' "²". The empty cell must survive the round trip.
        Assert.Equal("3²2", File.ReadAllLines(Nom)(1))
        Dim Relue As String(,) = Nothing
        Tbl_OuvreFich(Nom, Tbl_Lecture)
        Assert.Equal("En-tête", Tbl_LitFich(Relue))
        Tbl_FermeFich(Tbl_Lecture)
        Assert.Equal(Lignes(T), Lignes(Relue))
        File.Delete(Nom)
    End Sub

    <Fact> Public Sub Tri_NombresTexteEtDatesDansLesDeuxOrdres()
        Dim T As String(,) = Table("9|b|03/02/2024", "10|a|15/01/2023", "2|c|01/12/2023")
        ' The number sort gives 2, 9, 10, where text order would put 10 first.
        Tbl_Tri(T, 0, Tbl_TriCro, Tbl_TriNbr)
        Assert.Equal({"2", "9", "10"}, Colonne(T, 0))
        Tbl_Tri(T, 0, Tbl_TriDec, Tbl_TriNbr)
        Assert.Equal({"10", "9", "2"}, Colonne(T, 0))
        Tbl_Tri(T, 1, Tbl_TriCro, Tbl_TriTxt)
        ' The text sort moves whole rows, not just column 1.
        Assert.Equal({"10|a|15/01/2023", "9|b|03/02/2024", "2|c|01/12/2023"}, Lignes(T))
        Tbl_Tri(T, 1, Tbl_TriDec, Tbl_TriTxt)
        Assert.Equal({"c", "b", "a"}, Colonne(T, 1))
        Tbl_Tri(T, 2, Tbl_TriCro, Tbl_TriDat)
        ' The date sort reads day/month/year, so 15/01/2023 comes before 01/12/2023 even though
        ' its text sorts after.
        Assert.Equal({"15/01/2023", "01/12/2023", "03/02/2024"}, Colonne(T, 2))
        Tbl_Tri(T, 2, Tbl_TriDec, Tbl_TriDat)
        Assert.Equal({"03/02/2024", "01/12/2023", "15/01/2023"}, Colonne(T, 2))
    End Sub

    <Fact> Public Sub ClesLibres_ApresLaDerniereOuPremierTrou()
        ' For keys 1, 2 and 4, RechCleFin gives the largest key plus one, 5, while RechCleOrd
        ' gives the first gap, 3. Keys 1 and 2 have no gap, so RechCleOrd gives 3, the next key
        ' after the last.
        Assert.Equal(5, Tbl_RechCleFin(Personnes, 0))
        Assert.Equal(3, Tbl_RechCleOrd(Personnes, 0))
        Assert.Equal(3, Tbl_RechCleOrd(Table("1|x", "2|y"), 0))
    End Sub

    <Fact> Public Sub Extractions_GardentLesLignesQuiConviennent()
        Assert.Equal({"1|Dupont|Jean|Paris", "4|Dupont|Paul|Lyon"}, Lignes(Tbl_Req(Personnes, "Dupont", 1)))
        Assert.Equal({"4|Dupont|Paul|Lyon"}, Lignes(Tbl_Req(Personnes, "Dupont", 1, "Lyon", 3)))
        Assert.Equal({"2|Martin|Anne|Lyon"}, Lignes(Tbl_Req(Personnes, "Martin", 1, "Lyon", 3, "Anne", 2)))
        ' ReqInstr keeps rows whose cell occurs within the given text, so Lyon is found inside
        ' "Lyon ou Nice".
        Assert.Equal({"2|Martin|Anne|Lyon", "4|Dupont|Paul|Lyon"}, Lignes(Tbl_ReqInstr(Personnes, "Lyon ou Nice", 3)))
        ' ReqLike matches a part of the cell, ignoring case, and its pairs combine with OR: "jea"
        ' catches row 0 and "mar" catches row 1. ReqLikeEt needs every pair to match.
        Assert.Equal({"1|Dupont|Jean|Paris", "4|Dupont|Paul|Lyon"}, Lignes(Tbl_ReqLike(Personnes, "PON", 1)))
        Assert.Equal({"1|Dupont|Jean|Paris", "2|Martin|Anne|Lyon"}, Lignes(Tbl_ReqLike(Personnes, "jea", 2, "mar", 1)))
        Assert.Equal({"2|Martin|Anne|Lyon", "4|Dupont|Paul|Lyon"}, Lignes(Tbl_ReqLike(Personnes, "zz", 0, "zz", 1, "ly", 3)))
        Assert.Equal({"4|Dupont|Paul|Lyon"}, Lignes(Tbl_ReqLikeEt(Personnes, "dup", 1, "ly", 3)))
        Assert.Equal({"1|Dupont|Jean|Paris"}, Lignes(Tbl_ReqLikeEt(Personnes, "dup", 1, "ar", 3, "j", 2)))
        ' ReqInter bounds are inclusive: from 2 to 4 keeps rows 2 and 4.
        Assert.Equal({"2|Martin|Anne|Lyon", "4|Dupont|Paul|Lyon"}, Lignes(Tbl_ReqInter(Personnes, "2", "4", 0)))
        Dim Dates As String(,) = Table("a|31/12/2022", "b|01/01/2023", "c|15/06/2023", "d|30/06/2023", "e|01/07/2023")
        ' ReqDate keeps both bound dates and compares by date, not text.
        Assert.Equal({"b|01/01/2023", "c|15/06/2023", "d|30/06/2023"}, Lignes(Tbl_ReqDate(Dates, "01/01/2023", "30/06/2023", 1)))
    End Sub

    <Fact> Public Sub Extraction_SansCorrespondanceDonneZeroLigneEtToutesLesColonnes()
        ' No match gives an empty table with all 4 columns, not Nothing.
        Dim Vide As String(,) = Tbl_Req(Personnes, "Durand", 1)
        Assert.Equal(4, Vide.GetLength(0))
        Assert.Equal(0, Vide.GetLength(1))
        Assert.Equal(0, Tbl_ReqDate(Personnes, "01/01/2000", "31/12/2000", 3).GetLength(1))
    End Sub

    <Fact> Public Sub ColonnesEtLiaisons()
        ' AjtCol appends columns 1 and 2 joined by a space, and SupCol removes column 1.
        Assert.Equal({"1|Dupont|Jean|Paris|Dupont Jean"}, Lignes(Tbl_ReqAjtCol(Table("1|Dupont|Jean|Paris"), 1, 2)))
        Assert.Equal({"1|Jean|Paris", "2|Anne|Lyon", "4|Paul|Lyon"}, Lignes(Tbl_ReqSupCol(Personnes, 1)))
        Dim Villes As String(,) = Table("Lyon|69", "Paris|75")
        ' Each row's column 3 is looked up in column 0 of Villes, and Villes column 1 is appended.
        ' A city that is not found gets Tbl_ValStrErreur.
        Assert.Equal({"1|Dupont|Jean|Paris|75", "2|Martin|Anne|Lyon|69", "4|Dupont|Paul|Lyon|69"},
                     Lignes(Tbl_ReqAjtCor(Personnes, 3, Villes, 0, 1)))
        Assert.Equal("x|Nice|" & Tbl_ValStrErreur, Lignes(Tbl_ReqAjtCor(Table("x|Nice"), 1, Villes, 0, 1))(0))
        Dim Commandes As String(,) = Table("C1|2", "C2|9", "C3|1")
        ' There is one row per Commandes row, with Personnes columns first. Each Commandes column
        ' 1 value is looked up in Personnes column 0. C2 points to 9, which has no match, so its
        ' whole row is empty, including its own cells.
        Assert.Equal({"2|Martin|Anne|Lyon|C1|2", "|||||", "1|Dupont|Jean|Paris|C3|1"},
                     Lignes(Tbl_ReqAjtLie(Personnes, 0, Commandes, 1)))
    End Sub

    <Fact> Public Sub Comptes()
        ' Tbl_Cpt counts the matching rows, and its pairs must all match.
        Assert.Equal(2, Tbl_Cpt(Personnes, "Lyon", 3))
        Assert.Equal(1, Tbl_Cpt(Personnes, "Dupont", 1, "Lyon", 3))
        Assert.Equal(0, Tbl_Cpt(Personnes, "Nice", 3))
    End Sub

End Class
