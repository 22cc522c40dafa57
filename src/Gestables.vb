Imports System.IO

''' <summary>
''' Every table is indexed (column, row): GetLength(0) is the column count and GetLength(1) the row
''' count. Rows go in the second index because ReDim Preserve can only resize the last dimension, so
''' adding or removing rows keeps the data while columns cannot grow in place.
''' </summary>
Module Gestables
    ' Constantes gestion de tables
    '------------------------------
    Public Const Tbl_ValIntErreur As Integer = -1           ' Valeur numérique correspondant à une erreur
    ''' <summary>
    ''' Returned by Tbl_RechVal, Tbl_Rech2Val and Tbl_RechVal2 when no row matches, and so also
    ''' written into the column that Tbl_ReqAjtCor adds for rows with no match.
    ''' </summary>
    Public Const Tbl_ValStrErreur As String = "²²²"         ' Chaîne correspondant à une erreur
    Public Const Tbl_Vrai As String = "X"                   ' Valeur immédiate de VRAI
    ''' <summary>
    ''' Pass this or Tbl_TriDec as the Croissant argument of Tbl_Tri.
    ''' </summary>
    Public Const Tbl_TriCro As Boolean = True               ' Tri dans l'ordre croissant
    Public Const Tbl_TriDec As Boolean = False              ' Tri dans l'ordre décroissant
    Public Const Tbl_TriNbr As String = ("Nbr")             ' Pour tri numérique
    Public Const Tbl_TriTxt As String = ("Txt")             ' Pour tri alphabétique
    Public Const Tbl_TriDat As String = ("Dat")             ' Pour tri par date (JJ/MM/AAAA)
    ''' <summary>
    ''' Pass this or Tbl_Ecriture as the Ecrit argument of Tbl_OuvreFich and Tbl_FermeFich; the mode
    ''' must be the same for both calls.
    ''' </summary>
    Public Const Tbl_Lecture As Boolean = False             ' Mode lecture du fichier
    Public Const Tbl_Ecriture As Boolean = True             ' Mode écriture du fichier
    ''' <summary>
    ''' Cells are joined with this character when saved and split on it when loaded, so a cell that
    ''' contains it comes back as extra fields and shifts every later column of that row.
    ''' </summary>
    Private Const Tbl_SepRec As String = "²"                ' Séparateur à l'intérieur d'un ligne de fichier


    ' Pointeurs pour lecture et écriture de fichier
    Private Tbl_FichLit As StreamReader
    ''' <summary>
    ''' Only one reader and one writer are held for the whole module. Opening a file again in the
    ''' same mode replaces the stored reference, so files must be handled one at a time per mode.
    ''' </summary>
    Private Tbl_FichEcrit As StreamWriter


    '******************************************************************
    '     RECHERCHE DANS LA TABLE
    '******************************************************************

    '------------------------------------------------
    ' RECHERCHE EXACTE D'UNE VALEUR TABLE -> RESULTAT
    '   - Table = la table de recherche
    '   - Val   = la chaîne recherchée
    '   - Col   = la colonne concernée par la recherche
    '   - ColRech = la colonne contenant le résultat
    ' Retourne la chaîne de résultat ou Tbl_ValStrErreur
    '       si la chaîne n'est pas trouvée.
    '------------------------------------------------
    Public Function Tbl_RechVal(ByVal Table As String(,), _
                                ByVal Val As String, _
                                ByVal Col As Integer, _
                                ByVal ColRech As Integer) As String
        Dim Lig As Integer

        ' The error string is set first, so an empty table or a value that is never found returns
        ' it unchanged.
        Tbl_RechVal = Tbl_ValStrErreur
        ' Rows are scanned from row 0 and only the first matching row is used; later duplicates
        ' are never seen.
        For Lig = 0 To Table.GetLength(1) - 1
            If Table(Col, Lig) = Val Then
                Tbl_RechVal = Table(ColRech, Lig)
                Exit For
            End If
        Next

    End Function
    '------------------------------------------------
    ' RECHERCHE EXACTE DE DEUX VALEURS TABLE -> RESULTAT
    '   - Table = la table de recherche
    '   - Val   = la chaîne recherchée
    '   - Col   = la colonne concernée par la recherche
    '   - ColRech = les colonnes contenant le résultat
    ' Retourne la chaîne de résultat ou Tbl_ValStrErreur
    '       si la chaîne n'est pas trouvée.
    '------------------------------------------------
    Public Function Tbl_Rech2Val(ByVal Table As String(,), _
                                 ByVal Val As String, _
                                 ByVal Col As Integer, _
                                 ByVal ColRech1 As Integer, _
                                 ByVal ColRech2 As Integer) As String
        Dim Lig As Integer

        Tbl_Rech2Val = Tbl_ValStrErreur
        For Lig = 0 To Table.GetLength(1) - 1
            If Table(Col, Lig) = Val Then
                ' The two result cells are joined with one space, for example "Dupont" and "Jean"
                ' give "Dupont Jean".
                Tbl_Rech2Val = Table(ColRech1, Lig) & " " & Table(ColRech2, Lig)
                Exit For
            End If
        Next

    End Function
    '------------------------------------------------
    ' RECHERCHE EXACTE D'UNE VALEUR DANS 2 COLONNES
    '   - Table = la table de recherche
    '   - Val   = la chaîne recherchée
    '   - Col1  = la 1ère colonne concernée par la recherche
    '   - Col2  = la 2ème colonne concernée par la recherche
    '   - ColRech = la colonne contenant le résultat
    ' Retourne la chaîne de résultat ou Tbl_ValStrErreur
    '       si la chaîne n'est pas trouvée.
    '------------------------------------------------
    Public Function Tbl_RechVal2(ByVal Table As String(,), _
                                 ByVal Val As String, _
                                 ByVal Col1 As Integer, _
                                 ByVal Col2 As Integer, _
                                 ByVal ColRech As Integer) As String
        Dim Lig As Integer

        Tbl_RechVal2 = Tbl_ValStrErreur
        For Lig = 0 To Table.GetLength(1) - 1
            ' The two cells are compared as one space-joined string, so different splits can match
            ' the same value: "A" with "B C", and "A B" with "C", both match "A B C".
            If Table(Col1, Lig) & " " & Table(Col2, Lig) = Val Then
                Tbl_RechVal2 = Table(ColRech, Lig)
                Exit For
            End If
        Next

    End Function
    '------------------------------------------------
    ' RECHERCHE EXACTE VALEUR TABLE -> NUMERO LIGNE
    '   - Table = la table de recherche
    '   - Val   = la chaîne recherchée
    '   - Col   = la colonne concernée par la recherche
    ' Retourne le numéro de ligne ou
    '     -1 si la chaîne n'est pas trouvée.
    '------------------------------------------------
    Public Function Tbl_RechLig(ByVal Table As String(,), _
                                ByVal Val As String, _
                                ByVal Col As Integer) As Integer
        Dim Lig As Integer

        ' -1 is kept when the table has no rows or no row matches.
        Tbl_RechLig = -1
        For Lig = 0 To Table.GetLength(1) - 1
            If Table(Col, Lig) = Val Then
                Tbl_RechLig = Lig
                Exit For
            End If
        Next

    End Function
    '------------------------------------------------
    ' RECHERCHE EXACTE DE 2 VALEURS TABLE -> NUMERO LIGNE
    '   - Table = la table de recherche
    '   - Val1  = la 1ère chaîne recherchée
    '   - Col1  = la colonne concernée par la 1ère recherche
    '   - Val2  = la 2ème chaîne recherchée
    '   - Col2  = la colonne concernée par la 2ème recherche
    ' Retourne le numéro de ligne ou
    '     -1 si la chaîne n'est pas trouvée.
    '------------------------------------------------
    Public Function Tbl_RechLig(ByVal Table As String(,), _
                                ByVal Val1 As String, _
                                ByVal Col1 As Integer, _
                                ByVal Val2 As String, _
                                ByVal Col2 As Integer) As Integer
        Dim Lig As Integer

        Tbl_RechLig = -1
        For Lig = 0 To Table.GetLength(1) - 1
            ' And evaluates both comparisons on every row; both columns must exist even when the
            ' first comparison fails.
            If Table(Col1, Lig) = Val1 And Table(Col2, Lig) = Val2 Then
                Tbl_RechLig = Lig
                Exit For
            End If
        Next

    End Function
    '------------------------------------------------
    ' RECHERCHE EXACTE DE 3 VALEURS TABLE -> NUMERO LIGNE
    '   - Table = la table de recherche
    '   - Val1  = la 1ère chaîne recherchée
    '   - Col1  = la colonne concernée par la 1ère recherche
    '   - Val2  = la 2ème chaîne recherchée
    '   - Col2  = la colonne concernée par la 2ème recherche
    '   - Val3  = la 3ème chaîne recherchée
    '   - Col3  = la colonne concernée par la 3ème recherche
    ' Retourne le numéro de ligne ou
    '     -1 si la chaîne n'est pas trouvée.
    '------------------------------------------------
    Public Function Tbl_RechLig(ByVal Table As String(,), _
                                ByVal Val1 As String, _
                                ByVal Col1 As Integer, _
                                ByVal Val2 As String, _
                                ByVal Col2 As Integer, _
                                ByVal Val3 As String, _
                                ByVal Col3 As Integer) As Integer
        Dim Lig As Integer

        Tbl_RechLig = -1
        For Lig = 0 To Table.GetLength(1) - 1
            If Table(Col1, Lig) = Val1 _
           And Table(Col2, Lig) = Val2 _
           And Table(Col3, Lig) = Val3 Then
                Tbl_RechLig = Lig
                Exit For
            End If
        Next

    End Function
    '------------------------------------------------
    ' RECHERCHE EXACTE 2 COL. D'UNE VALEUR -> NUMERO LIGNE
    '   - Table = la table de recherche
    '   - Val   = la chaîne recherchée
    '   - Col1  = la 1ère colonne concernée par la recherche
    '   - Col2  = la 2ème colonne concernée par la recherche
    ' Retourne le numéro de ligne ou
    '     -1 si la chaîne n'est pas trouvée.
    '------------------------------------------------
    Public Function Tbl_Rech2Lig(ByVal Table As String(,), _
                                 ByVal Val As String, _
                                 ByVal Col1 As Integer, _
                                 ByVal Col2 As Integer) As Integer
        Dim Lig As Integer

        Tbl_Rech2Lig = -1
        For Lig = 0 To Table.GetLength(1) - 1
            ' Matches the same space-joined form as Tbl_RechVal2, with the same ambiguity when a
            ' cell holds a space.
            If Table(Col1, Lig) & " " & Table(Col2, Lig) = Val Then
                Tbl_Rech2Lig = Lig
                Exit For
            End If
        Next

    End Function


    '******************************************************************
    '     DIVERS
    '******************************************************************

    '----------------------------------------------------
    ' MODIFICATION D'UNE LIGNE DE LA TABLE
    '   - Table = la table de recherche
    '   - Ligne = le tableau des valeurs de la ligne
    '   - NumLig= le numéro de ligne à modifier
    ' Remplace les colonnes de la table par les valeurs du
    ' tableau "Ligne".
    '----------------------------------------------------
    Public Sub Tbl_ModLig(ByRef Table As String(,), _
                          ByVal Ligne() As String, _
                          ByVal NumLig As Integer)
        ' Ligne must hold at least as many elements as the table has columns. Extra elements are
        ' ignored and a shorter array throws. NumLig must be an existing row.
        For Col As Integer = 0 To Table.GetLength(0) - 1
            Table(Col, NumLig) = Ligne(Col)
        Next

    End Sub

    '******************************************************************
    '     OUVERTURE / FERMETURE DE FICHIER
    '******************************************************************

    '----------------------------------------------------
    ' OUVERTURE D'UN FICHIER
    '   - NomFich = chaîne représentant le nom du fichier
    '   - Ecrit = mode écriture (vrai/faux)
    '----------------------------------------------------
    Public Sub Tbl_OuvreFich(ByVal NomFich As String, _
                             ByVal Ecrit As Boolean)
        If Ecrit = Tbl_Ecriture Then
            ' False means the file is overwritten, not appended to.
            Tbl_FichEcrit = My.Computer.FileSystem.OpenTextFileWriter(NomFich, False)
        Else
            Tbl_FichLit = My.Computer.FileSystem.OpenTextFileReader(NomFich)
        End If

    End Sub
    '----------------------------------------------------
    ' FERMETURE D'UN FICHIER
    '   - Ecrit = mode écriture (vrai/faux)
    '----------------------------------------------------
    Public Sub Tbl_FermeFich(ByVal Ecrit As Boolean)
        If Ecrit = Tbl_Ecriture Then
            ' This must follow a Tbl_OuvreFich in the same mode; otherwise the stored reader or
            ' writer has never been set.
            Tbl_FichEcrit.Close()
        Else
            Tbl_FichLit.Close()
        End If

    End Sub
    '----------------------------------------------------
    ' ECRITURE TABLE VERS FICHIER
    '   - Table = la table à transférer
    '   - Entete = la chaîne d'entête (1ère ligne)
    '----------------------------------------------------
    Public Sub Tbl_EcritFich(ByVal Table As String(,), _
                             ByVal Entete As String)
        Dim NbrCol As Integer
        Dim NbrLig As Integer
        Dim Ligne As String

        ' Saved layout: the header line, then "columns²rows", then one line per row with its cells
        ' in column order. A table of 3 columns and 2 rows writes "3²2" on its second line.
        NbrCol = Table.GetLength(0)
        NbrLig = Table.GetLength(1)
        Tbl_FichEcrit.WriteLine(Entete)
        Tbl_FichEcrit.WriteLine(NbrCol & Tbl_SepRec & NbrLig)
        For Lig As Integer = 0 To NbrLig - 1
            ' Column 0 starts the line without a separator, so each row line holds NbrCol - 1
            ' separators.
            Ligne = Table(0, Lig)
            For Col As Integer = 1 To NbrCol - 1
                Ligne = Ligne & Tbl_SepRec & Table(Col, Lig)
            Next
            Tbl_FichEcrit.WriteLine(Ligne)
        Next

    End Sub
    '----------------------------------------------------
    ' LECTURE DU FICHIER VERS LA TABLE
    '   - Table = la table à transférer
    '----------------------------------------------------
    Public Function Tbl_LitFich(ByRef Table As String(,)) As String
        Dim NbrCol As Integer
        Dim NbrLig As Integer
        Dim TblRec() As String

        ' The first line is handed back to the caller as the header, and the table is filled from
        ' the lines after it. The reader must already be open in read mode.
        Tbl_LitFich = Tbl_FichLit.ReadLine
        TblRec = Split(Tbl_FichLit.ReadLine, Tbl_SepRec)
        ' NbrCol holds the highest column index, not the count: "3²2" gives NbrCol = 2 and a table
        ' sized (2, 1), which is 3 columns and 2 rows.
        NbrCol = CInt(TblRec(0)) - 1
        ' This is an implicit conversion from the string field to Integer. A non-numeric field
        ' throws here.
        NbrLig = TblRec(1)
        ' A saved row count of 0 gives an upper bound of -1, which is a table with its columns but
        ' no rows.
        ReDim Table(NbrCol, NbrLig - 1)
        ' Exactly NbrLig lines are read after the count line. A file with fewer lines gives
        ' ReadLine a null result, and later lines are never read.
        For Lig As Integer = 1 To NbrLig
            TblRec = Split(Tbl_FichLit.ReadLine, Tbl_SepRec)
            For Col As Integer = 0 To NbrCol
                ' A row line with fewer fields than NbrCol + 1 throws here. Extra fields are
                ' ignored.
                Table(Col, Lig - 1) = TblRec(Col)
            Next
        Next

    End Function
    '******************************************************************
    '     TRIS
    '******************************************************************

    '----------------------------------------------------
    ' TRI DE TABLE
    '   - Table = la table à trier
    '   - ColTri = numéro de colonne principale du tri
    '   - Croissant= l'ordre du tri (vrai/faux)
    ' TypeTri = type de la colonne à trier: numérique,
    '           alphabétique ou date (cf constantes)
    '----------------------------------------------------
    Public Sub Tbl_Tri(ByRef Table As String(,), _
                       ByVal ColTri As Integer, _
                       ByVal Croissant As Boolean, _
                       ByVal TypeTri As String)
        ' There is no Case Else, so an unknown TypeTri leaves the table unchanged without any
        ' error. The strings must match the Tbl_Tri* constants exactly.
        Select Case TypeTri
            Case Tbl_TriNbr
                QuickSortNbr(Table, ColTri, Croissant, 0, _
                                Table.GetLength(1) - 1)
            Case Tbl_TriTxt
                QuickSortTxt(Table, ColTri, Croissant, 0, _
                                Table.GetLength(1) - 1)
            Case Tbl_TriDat
                QuickSortDat(Table, ColTri, Croissant, 0, _
                                Table.GetLength(1) - 1)
        End Select

    End Sub
    '********************************************************
    ' PROCEDURE SECONDAIRE TRI RAPIDE
    ' NUMERIQUE
    '   - Table = la table à trier
    '   - ColTri = numéro de colonne principale du tri
    '   - Croissant = l'ordre du tri (vrai/faux)
    '   - Deb = ligne de début de la table ou fragment
    '   - Fin = ligne de fin de la table ou fragment
    '********************************************************
    Private Sub QuickSortNbr(ByRef Table As String(,), _
                             ByVal ColTri As Integer, _
                             ByVal Croissant As Boolean, _
                             ByVal Deb As Integer, _
                             ByVal Fin As Integer)
        Dim Compar As String()
        Dim I As Integer
        Dim J As Integer
        Dim Cond As Boolean

        ' The pivot row is copied out because swaps during partitioning can move row Deb.
        ' Comparing against the live row would change the pivot in the middle of a pass.
        ReDim Compar(Table.GetLength(0) - 1)
        ' Ranges of zero or one row end the recursion. An empty table gives Deb = 0 and Fin = -1
        ' and returns at once.
        If Deb < Fin Then
            I = Deb - 1
            J = Fin + 1
            ' The first row of the range is the pivot. Input already in the requested order then
            ' splits one row at a time, so the recursion gets as deep as the row count.
            For Col As Integer = 0 To Table.GetLength(0) - 1
                Compar(Col) = Table(Col, Deb)
            Next
            Do

                ' Cherche un élément plus petit par en bas
                '-----------------------------------------
                Do
                    J = J - 1
                    If Croissant Then
                        ' Every comparison converts with CInt. Cells must hold whole numbers in
                        ' Integer range: "3.7" is compared as 4, and an empty or non-numeric cell
                        ' throws InvalidCastException.
                        Cond = CInt(Table(ColTri, J)) > CInt(Compar(ColTri))
                    Else
                        Cond = CInt(Table(ColTri, J)) < CInt(Compar(ColTri))
                    End If
                Loop While Cond

                ' Cherche un élément plus grand par en haut
                '------------------------------------------
                Do
                    I = I + 1
                    If Croissant Then
                        Cond = CInt(Table(ColTri, I)) < CInt(Compar(ColTri))
                    Else
                        Cond = CInt(Table(ColTri, I)) > CInt(Compar(ColTri))
                    End If
                Loop While Cond

                ' Echange trouvée
                '----------------
                If I < J Then
                    ' The whole row is swapped, so all columns stay together. Rows with equal keys
                    ' can change their relative order; the sort is not stable.
                    Tbl_InvElem(Table, I, J)
                Else
                    Exit Do
                End If
            Loop

            ' Cas particulier de la frontière
            '--------------------------------
            QuickSortNbr(Table, ColTri, Croissant, Deb, J)
            QuickSortNbr(Table, ColTri, Croissant, J + 1, Fin)
        End If

    End Sub
    '********************************************************
    ' PROCEDURE SECONDAIRE TRI RAPIDE
    ' ALPHABETIQUE
    '   - Table = la table à trier
    '   - ColTri = numéro de colonne principale du tri
    '   - Croissant = l'ordre du tri (vrai/faux)
    '   - Deb = ligne de début de la table ou fragment
    '   - Fin = ligne de fin de la table ou fragment
    '********************************************************
    Private Sub QuickSortTxt(ByRef Table As String(,), _
                             ByVal ColTri As Integer, _
                             ByVal Croissant As Boolean, _
                             ByVal Deb As Integer, _
                             ByVal Fin As Integer)
        Dim Compar As String()
        Dim I As Integer
        Dim J As Integer
        Dim Cond As Boolean

        ReDim Compar(Table.GetLength(0) - 1)
        If Deb < Fin Then
            I = Deb - 1
            J = Fin + 1
            For Col As Integer = 0 To Table.GetLength(0) - 1
                Compar(Col) = Table(Col, Deb)
            Next
            Do

                ' Cherche un élément plus petit par en bas
                '-----------------------------------------
                Do
                    J = J - 1
                    If Croissant Then
                        ' The comparison is between strings, so numbers held as text sort by
                        ' character: "10" comes before "9" in ascending order.
                        Cond = Table(ColTri, J) > Compar(ColTri)
                    Else
                        Cond = Table(ColTri, J) < Compar(ColTri)
                    End If
                Loop While Cond

                ' Cherche un élément plus grand par en haut
                '------------------------------------------
                Do
                    I = I + 1
                    If Croissant Then
                        Cond = Table(ColTri, I) < Compar(ColTri)
                    Else
                        Cond = Table(ColTri, I) > Compar(ColTri)
                    End If
                Loop While Cond

                ' Echange trouvée
                '----------------
                If I < J Then
                    Tbl_InvElem(Table, I, J)
                Else
                    Exit Do
                End If
            Loop

            ' Cas particulier de la frontière
            '--------------------------------
            QuickSortTxt(Table, ColTri, Croissant, Deb, J)
            QuickSortTxt(Table, ColTri, Croissant, J + 1, Fin)
        End If

    End Sub
    '**********************************************************
    ' PROCEDURE SECONDAIRE TRI RAPIDE
    ' DATE JJ/MM/AAAA
    '   - Table = la table à trier
    '   - ColTri = numéro de colonne principale du tri
    '   - Croissant = l'ordre du tri (vrai/faux)
    '   - Deb = ligne de début de la table ou fragment
    '   - Fin = ligne de fin de la table ou fragment
    '**********************************************************
    Private Sub QuickSortDat(ByRef Table As String(,), _
                             ByVal ColTri As Integer, _
                             ByVal Croissant As Boolean, _
                             ByVal Deb As Integer, _
                             ByVal Fin As Integer)
        Dim I As Integer
        Dim J As Integer
        Dim Compar As String
        Dim Cond As Boolean

        If Deb < Fin Then
            I = Deb - 1
            J = Fin + 1
            ' Only the InvFrmDate form of the pivot key is kept, because that is all the
            ' comparisons use. Rows are compared by that form, not by the day/month/year text, and
            ' it is recomputed on every comparison.
            Compar = InvFrmDate(Table(ColTri, Deb))
            Do

                ' Cherche un élément plus petit par en bas
                '-----------------------------------------
                Do
                    J = J - 1
                    If Croissant Then
                        Cond = InvFrmDate(Table(ColTri, J)) > Compar
                    Else
                        Cond = InvFrmDate(Table(ColTri, J)) < Compar
                    End If
                Loop While Cond

                ' Cherche un élément plus grand par en haut
                '------------------------------------------
                Do
                    I = I + 1
                    If Croissant Then
                        Cond = InvFrmDate(Table(ColTri, I)) < Compar
                    Else
                        Cond = InvFrmDate(Table(ColTri, I)) > Compar
                    End If
                Loop While Cond

                ' Echange trouvée
                '----------------
                If I < J Then
                    Tbl_InvElem(Table, I, J)
                Else
                    Exit Do
                End If
            Loop

            ' Cas particulier de la frontière
            '--------------------------------
            QuickSortDat(Table, ColTri, Croissant, Deb, J)
            QuickSortDat(Table, ColTri, Croissant, J + 1, Fin)
        End If

    End Sub
    '******************************************************************
    '     MODIFICATION DE TABLE
    '******************************************************************

    '----------------------------------------------------
    ' INVERSION DE DEUX ELEMENTS
    '   - Table = le tableau des valeurs à inverser
    '   - Lig1= numéro de la première ligne
    '   - Lig2= numéro de la seconde ligne
    '----------------------------------------------------
    Public Sub Tbl_InvElem(ByRef Table As String(,), _
                           ByVal Lig1 As Integer, _
                           ByVal Lig2 As Integer)
        Dim Temp As String

        ' Lig1 and Lig2 may be equal; the row is then unchanged.
        For Col As Integer = 0 To Table.GetLength(0) - 1
            Temp = Table(Col, Lig1)
            Table(Col, Lig1) = Table(Col, Lig2)
            Table(Col, Lig2) = Temp
        Next

    End Sub
    '----------------------------------------------------
    ' AJOUT D'UNE LIGNE EN FIN
    '   - Table = le tableau des valeurs
    '   - Ligne = le tableau des valeurs de la ligne à ajouter
    '----------------------------------------------------
    Public Sub Tbl_AjoutLigFin(ByRef Table As String(,), _
                               ByVal Ligne() As String)
        ' The table grows by one row at the new last index. For example, 5 rows with upper bound 4
        ' become 6 rows, and the new row is index 5. Ligne must have at least one element per
        ' column.
        ReDim Preserve Table(Table.GetLength(0) - 1, Table.GetLength(1))
        For I As Integer = 0 To Table.GetLength(0) - 1
            Table(I, Table.GetLength(1) - 1) = Ligne(I)
        Next

    End Sub
    '----------------------------------------------------
    ' INSERTION D'UNE LIGNE EN ORDRE
    '   - Table = le tableau des valeurs
    '   - Ligne = le tableau des valeurs de la ligne à ajouter
    '   - NumLig = le numéro de ligne où ajouter
    '----------------------------------------------------
    Public Sub Tbl_AjoutLigOrd(ByRef Table As String(,), _
                               ByVal Ligne() As String, _
                               ByVal NumLig As Integer)
        Dim NbrCol As Integer

        ' NbrCol is the highest column index here, not the count.
        NbrCol = Table.GetLength(0) - 1
        ReDim Preserve Table(NbrCol, Table.GetLength(1))
        ' Rows are shifted from the bottom up so each row is copied before it is overwritten. With
        ' 4 rows and NumLig = 1, old rows 1..3 move to 2..4 and row 1 takes Ligne. NumLig equal to
        ' the old row count appends at the end.
        For Lig As Integer = Table.GetLength(1) - 1 To _
                             NumLig + 1 Step -1
            For Col As Integer = 0 To NbrCol
                Table(Col, Lig) = Table(Col, Lig - 1)
            Next
        Next
        For I As Integer = 0 To NbrCol
            Table(I, NumLig) = Ligne(I)
        Next

    End Sub
    '----------------------------------------------------
    ' SUPPRESSION DANS LA TABLE SI PETITE (D'UNE LIGNE)
    '   - Table = le tableau des valeurs
    '   - NumLig= le numéro de ligne à supprimer
    '----------------------------------------------------
    Public Sub Tbl_SuppLigTri(ByRef Table As String(,), _
                              ByVal NumLig As Integer)
        ' The swaps carry the removed row down one place at a time, so the other rows keep their
        ' order. With rows A B C D and NumLig = 1 the table becomes A C D. The cost grows with the
        ' number of rows after NumLig.
        For Lig As Integer = NumLig To Table.GetLength(1) - 2
            Tbl_InvElem(Table, Lig, Lig + 1)
        Next
        ' The last row, now the one being removed, is dropped. A one-row table ends with an upper
        ' bound of -1, which is no rows.
        ReDim Preserve Table(Table.GetLength(0) - 1, _
                             Table.GetLength(1) - 2)

    End Sub
    '----------------------------------------------------
    ' SUPPRESSION D'UNE LIGNE EN DERNIERE POSITION
    '   - Table = le tableau des valeurs
    '   - NumLig = le numéro de ligne à supprimer
    ' La ligne à supprimer est transférée en fin puis
    ' la table est ridimensionnée sur une ligne de moins.
    '----------------------------------------------------
    Public Sub Tbl_SuppLigFin(ByRef Table As String(,), _
                              ByVal NumLig As Integer)
        ' Only one swap is made, so the order is not kept: the last row takes the removed row's
        ' place. With rows A B C D and NumLig = 1 the table becomes A D C.
        Tbl_InvElem(Table, NumLig, Table.GetLength(1) - 1)
        ReDim Preserve Table(Table.GetLength(0) - 1, _
                             Table.GetLength(1) - 2)

    End Sub
    '******************************************************************
    '     CLES PRIMAIRES TABLE
    '******************************************************************


    '------------------------------------------------
    ' RECHERCHE CLE PRIMAIRE CROISSANTE SIMPLE
    '   - Table = la table de recherche
    '   - Col = la colonne concernée par la recherche
    ' Retourne la plus grande valeur de la clé + 1
    ' lorsque la table est triée par ordre croissant
    ' par numéro de clé
    '------------------------------------------------
    Public Function Tbl_RechCleFin(ByVal Table As String(,), _
                                ByVal Col As Integer) As Integer
        ' This reads only the last row, so the result is the largest key only when the table is
        ' sorted ascending on Col. An empty table has no last row and throws.
        Tbl_RechCleFin = CInt(Table(Col, Table.GetLength(1) - 1)) + 1

    End Function
    '------------------------------------------------
    ' RECHERCHE CLE PRIMAIRE CROISSANTE NON TRIEE
    '   - Table = la table de recherche
    '   - Col = la colonne concernée par la recherche
    ' Retourne la plus petite valeur de la clé libre
    ' en partant du début quel que soit le tri
    '------------------------------------------------
    Public Function Tbl_RechCleOrd(ByVal Table As String(,), _
                                   ByVal Col As Integer) As Integer
        Dim Lig As Integer

        ' Keys are expected to run 1, 2, 3, ... from row 0, and the first row that breaks this
        ' gives the free key. For keys 1, 2, 4, row 2 holds 4 instead of 3, so 3 is returned. The
        ' table must be sorted on the key for this to find the smallest gap.
        For Lig = 0 To Table.GetLength(1) - 1
            If CInt(Table(Col, Lig)) <> Lig + 1 Then
                Tbl_RechCleOrd = Lig + 1
                Exit Function
            End If
        Next
        ' When every row matches its position, this is the row count + 1. An empty table reaches
        ' this line with index -1 and throws.
        Tbl_RechCleOrd = CInt(Table(Col, Table.GetLength(1) - 1)) + 1

    End Function
    '******************************************************************
    '     REQUÊTES
    '******************************************************************

    '------------------------------------------------
    ' EXTRACTION EXACTE D'UNE COLONNE D'UNE VALEUR
    '   - Table = la table de recherche
    '   - Val   = la chaîne recherchée
    '   - Col   = la colonne concernée par la recherche
    ' Retourne la table de résultat, vide si aucune valeur
    ' n'a été trouvée, elle contient toutes les colonnes
    ' de la table de recherche
    '------------------------------------------------
    Public Function Tbl_Req(ByVal Table As String(,), _
                            ByVal Val As String, _
                            ByVal Col As Integer) As String(,)
        Dim Trouve As Integer
        Dim Ligne As Integer

        ' There are two passes: the first counts the matches so the result can be sized exactly,
        ' and the second copies them. Both passes must use the same condition, or the copy runs
        ' past the result or leaves rows empty.
        Trouve = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            If Table(Col, Lig) = Val Then
                Trouve = Trouve + 1
            End If
        Next
        ' With no match the row upper bound is -1, so the result has every column of the source
        ' and zero rows, not Nothing.
        Dim TblResult As String(,) = New String(Table.GetLength(0) - 1, _
                             Trouve - 1) {}
        ' The function result is set to the array before it is filled. Both names refer to the
        ' same array, so the rows copied below appear in the returned table.
        Tbl_Req = TblResult
        Ligne = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            If Table(Col, Lig) = Val Then
                For Col1 As Integer = 0 To Table.GetLength(0) - 1
                    ' Matching rows keep their source order.
                    TblResult(Col1, Ligne) = Table(Col1, Lig)
                Next
                Ligne = Ligne + 1
            End If
        Next

    End Function
    '------------------------------------------------
    ' EXTRACTION EXACTE D'UNE COLONNE DE 2 VALEURS
    '   - Table = la table de recherche
    '   - Val1  = la 1ère chaîne recherchée
    '   - Col1  = la colonne concernée par la 1ère recherche
    '   - Val2  = la 2ème chaîne recherchée
    '   - Col2  = la colonne concernée par la 2ème recherche
    ' Retourne la table de résultat, vide si aucune valeur
    ' n'a été trouvée, elle contient toutes les colonnes
    ' de la table de recherche
    '------------------------------------------------
    Public Function Tbl_Req(ByVal Table As String(,), _
                            ByVal Val1 As String, _
                            ByVal Col1 As Integer, _
                            ByVal Val2 As String, _
                            ByVal Col2 As Integer) As String(,)
        Dim Trouve As Integer
        Dim Ligne As Integer

        ' The same count-then-copy scheme is used as in the single-value Tbl_Req. Both values must
        ' match on the same row.
        Trouve = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            If Table(Col1, Lig) = Val1 _
           And Table(Col2, Lig) = Val2 Then
                Trouve = Trouve + 1
            End If
        Next
        Dim TblResult As String(,) = New String(Table.GetLength(0) - 1, _
                             Trouve - 1) {}
        Tbl_Req = TblResult
        Ligne = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            If Table(Col1, Lig) = Val1 _
           And Table(Col2, Lig) = Val2 Then
                For Col As Integer = 0 To Table.GetLength(0) - 1
                    TblResult(Col, Ligne) = Table(Col, Lig)
                Next
                Ligne = Ligne + 1
            End If
        Next

    End Function
    '------------------------------------------------
    ' EXTRACTION EXACTE D'UNE COLONNE DE 3 VALEURS
    '   - Table = la table de recherche
    '   - Val1  = la 1ère chaîne recherchée
    '   - Col1  = la colonne concernée par la 1ère recherche
    '   - Val2  = la 2ème chaîne recherchée
    '   - Col2  = la colonne concernée par la 2ème recherche
    '   - Val3  = la 3ème chaîne recherchée
    '   - Col3  = la colonne concernée par la 3ème recherche
    ' Retourne la table de résultat, vide si aucune valeur
    ' n'a été trouvée, elle contient toutes les colonnes
    ' de la table de recherche
    '------------------------------------------------
    Public Function Tbl_Req(ByVal Table As String(,), _
                            ByVal Val1 As String, _
                            ByVal Col1 As Integer, _
                            ByVal Val2 As String, _
                            ByVal Col2 As Integer, _
                            ByVal Val3 As String, _
                            ByVal Col3 As Integer) As String(,)
        Dim Trouve As Integer
        Dim Ligne As Integer

        ' The same count-then-copy scheme is used. All three values must match on the same row.
        Trouve = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            If Table(Col1, Lig) = Val1 _
           And Table(Col2, Lig) = Val2 _
           And Table(Col3, Lig) = Val3 Then
                Trouve = Trouve + 1
            End If
        Next
        Dim TblResult As String(,) = New String(Table.GetLength(0) - 1, _
                             Trouve - 1) {}
        Tbl_Req = TblResult
        Ligne = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            If Table(Col1, Lig) = Val1 _
           And Table(Col2, Lig) = Val2 _
           And Table(Col3, Lig) = Val3 Then
                For Col As Integer = 0 To Table.GetLength(0) - 1
                    TblResult(Col, Ligne) = Table(Col, Lig)
                Next
                Ligne = Ligne + 1
            End If
        Next

    End Function
    '------------------------------------------------
    ' EXTRACTION PAR APPARTENANCE D'UNE COLONNE
    '   - Table = la table de recherche
    '   - Val   = la chaîne recherchée
    '   - Col   = la colonne concernée par la recherche
    ' Retourne la table de résultat, vide si aucune valeur
    ' n'a été trouvée, elle contient toutes les colonnes
    ' de la table de recherche
    '------------------------------------------------
    Public Function Tbl_ReqInstr(ByVal Table As String(,), _
                                 ByVal Val As String, _
                                 ByVal Col As Integer) As String(,)
        Dim Trouve As Integer
        Dim Ligne As Integer

        Trouve = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            ' The cell is searched for inside Val, not Val inside the cell. With Val "ABC", cells
            ' holding "AB" or "C" match but "ABCD" does not. The comparison is case-sensitive
            ' here, and an empty cell always matches, because InStr returns 1 for an empty search
            ' string.
            If InStr(Val, Table(Col, Lig)) > 0 Then
                Trouve = Trouve + 1
            End If
        Next
        Dim TblResult As String(,) = New String(Table.GetLength(0) - 1, _
                             Trouve - 1) {}
        Tbl_ReqInstr = TblResult
        Ligne = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            If InStr(Val, Table(Col, Lig)) > 0 Then
                For Col1 As Integer = 0 To Table.GetLength(0) - 1
                    TblResult(Col1, Ligne) = Table(Col1, Lig)
                Next
                Ligne = Ligne + 1
            End If
        Next

    End Function
    '------------------------------------------------
    ' EXTRACTION PAR RESSEMBLANCE D'UNE COLONNE
    '   - Table = la table de recherche
    '   - Val   = la chaîne recherchée
    '   - Col   = la colonne concernée par la recherche
    ' Retourne la table de résultat, vide si aucune valeur
    ' n'a été trouvée, elle contient toutes les colonnes
    ' de la table de recherche
    '------------------------------------------------
    Public Function Tbl_ReqLike(ByVal Table As String(,), _
                                ByVal Val As String, _
                                ByVal Col As Integer) As String(,)
        Dim Trouve As Integer
        Dim Ligne As Integer

        Trouve = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            ' Both sides are upper-cased, so this is a case-insensitive "cell contains Val" test.
            ' An empty Val matches every row.
            If InStr(UCase(Table(Col, Lig)), _
                     UCase(Val)) > 0 Then
                Trouve = Trouve + 1
            End If
        Next
        Dim TblResult As String(,) = New String(Table.GetLength(0) - 1, _
                             Trouve - 1) {}
        Tbl_ReqLike = TblResult
        Ligne = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            If InStr(UCase(Table(Col, Lig)), _
                     UCase(Val)) > 0 Then
                For Col1 As Integer = 0 To Table.GetLength(0) - 1
                    TblResult(Col1, Ligne) = Table(Col1, Lig)
                Next
                Ligne = Ligne + 1
            End If
        Next

    End Function
    '----------------------------------------------------
    ' EXTRACTION PAR RESSEMBLANCE D'UNE COLONNE AVEC OU
    '   - Table = la table de recherche
    '   - Val1  = la 1ère chaîne recherchée
    '   - Col1  = la colonne concernée par la 1ère recherche
    '   - Val2  = la 2ème chaîne recherchée
    '   - Col2  = la colonne concernée par la 2ème recherche
    ' Retourne la table de résultat, vide si aucune valeur
    ' n'a été trouvée, elle contient toutes les colonnes
    ' de la table de recherche
    '----------------------------------------------------
    Public Function Tbl_ReqLike(ByVal Table As String(,), _
                                ByVal Val1 As String, _
                                ByVal Col1 As Integer, _
                                ByVal Val2 As String, _
                                ByVal Col2 As Integer) As String(,)
        Dim Trouve As Integer
        Dim Ligne As Integer

        Trouve = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            ' This is an Or over two columns: a row is kept when either cell contains its value.
            ' An empty Val1 or Val2 therefore keeps every row.
            If InStr(UCase(Table(Col1, Lig)), _
                     UCase(Val1)) > 0 _
                Or InStr(UCase(Table(Col2, Lig)), _
                         UCase(Val2)) > 0 Then
                Trouve = Trouve + 1
            End If
        Next
        Dim TblResult As String(,) = New String(Table.GetLength(0) - 1, _
                             Trouve - 1) {}
        Tbl_ReqLike = TblResult
        Ligne = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            If InStr(UCase(Table(Col1, Lig)), _
                     UCase(Val1)) > 0 _
                Or InStr(UCase(Table(Col2, Lig)), _
                         UCase(Val2)) > 0 Then
                For Col As Integer = 0 To Table.GetLength(0) - 1
                    TblResult(Col, Ligne) = Table(Col, Lig)
                Next
                Ligne = Ligne + 1
            End If
        Next

    End Function
    '----------------------------------------------------
    ' EXTRACTION PAR RESSEMBLANCE D'UNE COLONNE AVEC OU
    '   - Table = la table de recherche
    '   - Val1  = la 1ère chaîne recherchée
    '   - Col1  = la colonne concernée par la 1ère recherche
    '   - Val2  = la 2ème chaîne recherchée
    '   - Col2  = la colonne concernée par la 2ème recherche
    '   - Val3  = la 3ème chaîne recherchée
    '   - Col3  = la colonne concernée par la 3ème recherche
    ' Retourne la table de résultat, vide si aucune valeur
    ' n'a été trouvée, elle contient toutes les colonnes
    ' de la table de recherche
    '----------------------------------------------------
    Public Function Tbl_ReqLike(ByVal Table As String(,), _
                                ByVal Val1 As String, _
                                ByVal Col1 As Integer, _
                                ByVal Val2 As String, _
                                ByVal Col2 As Integer, _
                                ByVal Val3 As String, _
                                ByVal Col3 As Integer) As String(,)
        Dim Trouve As Integer
        Dim Ligne As Integer

        Trouve = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            ' This is an Or over three columns. An empty value in any of them keeps every row.
            If InStr(UCase(Table(Col1, Lig)), _
                     UCase(Val1)) > 0 _
                Or InStr(UCase(Table(Col2, Lig)), _
                         UCase(Val2)) > 0 _
                Or InStr(UCase(Table(Col3, Lig)), _
                         UCase(Val3)) > 0 Then
                Trouve = Trouve + 1
            End If
        Next
        Dim TblResult As String(,) = New String(Table.GetLength(0) - 1, _
                             Trouve - 1) {}
        Tbl_ReqLike = TblResult
        Ligne = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            If InStr(UCase(Table(Col1, Lig)), _
                     UCase(Val1)) > 0 _
                Or InStr(UCase(Table(Col2, Lig)), _
                         UCase(Val2)) > 0 _
                Or InStr(UCase(Table(Col3, Lig)), _
                         UCase(Val3)) > 0 Then
                For Col As Integer = 0 To Table.GetLength(0) - 1
                    TblResult(Col, Ligne) = Table(Col, Lig)
                Next
                Ligne = Ligne + 1
            End If
        Next

    End Function
    '----------------------------------------------------
    ' EXTRACTION PAR RESSEMBLANCE D'UNE COLONNE AVEC ET
    '   - Table = la table de recherche
    '   - Val1  = la 1ère chaîne recherchée
    '   - Col1  = la colonne concernée par la 1ère recherche
    '   - Val2  = la 2ème chaîne recherchée
    '   - Col2  = la colonne concernée par la 2ème recherche
    ' Retourne la table de résultat, vide si aucune valeur
    ' n'a été trouvée, elle contient toutes les colonnes
    ' de la table de recherche
    '----------------------------------------------------
    Public Function Tbl_ReqLikeEt(ByVal Table As String(,), _
                                  ByVal Val1 As String, _
                                  ByVal Col1 As Integer, _
                                  ByVal Val2 As String, _
                                  ByVal Col2 As Integer) As String(,)
        Dim Trouve As Integer
        Dim Ligne As Integer

        Trouve = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            ' This is an And over two columns: both cells must contain their values. An empty
            ' value only removes that condition.
            If InStr(UCase(Table(Col1, Lig)), _
                     UCase(Val1)) > 0 _
            And InStr(UCase(Table(Col2, Lig)), _
                      UCase(Val2)) > 0 Then
                Trouve = Trouve + 1
            End If
        Next
        Dim TblResult As String(,) = New String(Table.GetLength(0) - 1, _
                             Trouve - 1) {}
        Tbl_ReqLikeEt = TblResult
        Ligne = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            If InStr(UCase(Table(Col1, Lig)), _
                     UCase(Val1)) > 0 _
            And InStr(UCase(Table(Col2, Lig)), _
                      UCase(Val2)) > 0 Then
                For Col As Integer = 0 To Table.GetLength(0) - 1
                    TblResult(Col, Ligne) = Table(Col, Lig)
                Next
                Ligne = Ligne + 1
            End If
        Next

    End Function
    '----------------------------------------------------
    ' EXTRACTION PAR RESSEMBLANCE D'UNE COLONNE AVEC ET
    '   - Table = la table de recherche
    '   - Val1  = la 1ère chaîne recherchée
    '   - Col1  = la colonne concernée par la 1ère recherche
    '   - Val2  = la 2ème chaîne recherchée
    '   - Col2  = la colonne concernée par la 2ème recherche
    '   - Val3  = la 3ème chaîne recherchée
    '   - Col3  = la colonne concernée par la 3ème recherche
    ' Retourne la table de résultat, vide si aucune valeur
    ' n'a été trouvée, elle contient toutes les colonnes
    ' de la table de recherche
    '----------------------------------------------------
    Public Function Tbl_ReqLikeEt(ByVal Table As String(,), _
                                  ByVal Val1 As String, _
                                  ByVal Col1 As Integer, _
                                  ByVal Val2 As String, _
                                  ByVal Col2 As Integer, _
                                  ByVal Val3 As String, _
                                  ByVal Col3 As Integer) As String(,)
        Dim Trouve As Integer
        Dim Ligne As Integer

        Trouve = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            ' This is an And over three columns, with the same rule for empty values.
            If InStr(UCase(Table(Col1, Lig)), _
                     UCase(Val1)) > 0 _
           And InStr(UCase(Table(Col2, Lig)), _
                     UCase(Val2)) > 0 _
           And InStr(UCase(Table(Col3, Lig)), _
                     UCase(Val3)) > 0 Then
                Trouve = Trouve + 1
            End If
        Next
        Dim TblResult As String(,) = New String(Table.GetLength(0) - 1, _
                             Trouve - 1) {}
        Tbl_ReqLikeEt = TblResult
        Ligne = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            If InStr(UCase(Table(Col1, Lig)), _
                     UCase(Val1)) > 0 _
           And InStr(UCase(Table(Col2, Lig)), _
                     UCase(Val2)) > 0 _
           And InStr(UCase(Table(Col3, Lig)), _
                     UCase(Val3)) > 0 Then
                For Col As Integer = 0 To Table.GetLength(0) - 1
                    TblResult(Col, Ligne) = Table(Col, Lig)
                Next
                Ligne = Ligne + 1
            End If
        Next

    End Function
    '----------------------------------------------------
    ' REQUETE PAR INTERVALLE DOUBLE
    '   - Table = la table de recherche
    '   - Val1  = la 1ère valeur
    '   - Val2  = la 2ème valeur
    '   - Col   = la colonne concernée par la recherche
    ' Retourne la table de résultat, vide si aucune valeur
    ' n'a été trouvée, elle contient toutes les colonnes
    ' de la table de recherche
    '----------------------------------------------------
    Public Function Tbl_ReqInter(ByVal Table As String(,), _
                                 ByVal Val1 As String, _
                                 ByVal Val2 As String, _
                                 ByVal Col As Integer) As String(,)
        Dim Borne1 As Double
        Dim Borne2 As Double
        Dim Trouve As Integer
        Dim Ligne As Integer

        ' The bounds and the cells are converted with CDbl under the current culture, so the
        ' decimal separator depends on the machine settings. A cell that is not a number throws.
        Borne1 = CDbl(Val1)
        Borne2 = CDbl(Val2)
        Trouve = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            ' Both bounds are inclusive. If Val1 is greater than Val2, no row can match and the
            ' result has zero rows.
            If CDbl(Table(Col, Lig)) >= Borne1 _
           And CDbl(Table(Col, Lig)) <= Borne2 Then
                Trouve = Trouve + 1
            End If
        Next
        Dim TblResult As String(,) = New String(Table.GetLength(0) - 1, _
                             Trouve - 1) {}
        Tbl_ReqInter = TblResult
        Ligne = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            If CDbl(Table(Col, Lig)) >= Borne1 _
           And CDbl(Table(Col, Lig)) <= Borne2 Then
                For Col1 As Integer = 0 To Table.GetLength(0) - 1
                    TblResult(Col1, Ligne) = Table(Col1, Lig)
                Next
                Ligne = Ligne + 1
            End If
        Next

    End Function
    '----------------------------------------------------
    ' REQUETE PAR INTERVALLE DATE
    '   - Table = la table de recherche
    '   - Date1 = la 1ère date
    '   - Date2 = la 2ème date
    '   - Col   = la colonne concernée par la recherche
    ' Retourne la table de résultat, vide si aucune valeur
    ' n'a été trouvée, elle contient toutes les colonnes
    ' de la table de recherche
    '----------------------------------------------------
    Public Function Tbl_ReqDate(ByVal Table As String(,), _
                                ByVal Date1 As String, _
                                ByVal Date2 As String, _
                                ByVal Col As Integer) As String(,)
        Dim Borne1 As String
        Dim Borne2 As String
        Dim Trouve As Integer
        Dim Ligne As Integer

        ' Rows are kept when their InvFrmDate form lies between the two bound forms, both
        ' inclusive. The comparison is between strings, as in QuickSortDat.
        Borne1 = InvFrmDate(Date1)
        Borne2 = InvFrmDate(Date2)
        Trouve = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            If InvFrmDate(Table(Col, Lig)) >= Borne1 _
           And InvFrmDate(Table(Col, Lig)) <= Borne2 Then
                Trouve = Trouve + 1
            End If
        Next
        Dim TblResult As String(,) = New String(Table.GetLength(0) - 1, _
                             Trouve - 1) {}
        Tbl_ReqDate = TblResult
        Ligne = 0
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            If InvFrmDate(Table(Col, Lig)) >= Borne1 _
           And InvFrmDate(Table(Col, Lig)) <= Borne2 Then
                For Col1 As Integer = 0 To Table.GetLength(0) - 1
                    TblResult(Col1, Ligne) = Table(Col1, Lig)
                Next
                Ligne = Ligne + 1
            End If
        Next

    End Function
    '----------------------------------------------------
    ' AJOUTE 2 COLONNES POUR UN FUTUR RESULTAT
    '   - Table = la table de recherche
    '   - Col1  = la 1ère colonne à ajouter
    '   - Col2  = la 2ème colonne à ajouter
    ' Retourne la table agrandie avec ses valeurs dans les
    ' colonne ajoutée "Col1 & ' ' & Col2"
    '----------------------------------------------------
    Public Function Tbl_ReqAjtCol(ByVal Table As String(,), _
                                  ByVal Col1 As Integer, _
                                  ByVal Col2 As Integer) As String(,)
        Dim NbrCol As Integer
        Dim TblResult As String(,)

        ' NbrCol is the column count, so it is also the index of the new last column.
        NbrCol = Table.GetLength(0)
        ' The upper bound GetLength(0) gives exactly one more column than the source.
        TblResult = New String(Table.GetLength(0), _
                               Table.GetLength(1) - 1) {}
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            For Col As Integer = 0 To NbrCol - 1
                TblResult(Col, Lig) = Table(Col, Lig)
            Next
            ' The added cell joins the two columns with a space, the same form that Tbl_RechVal2
            ' and Tbl_Rech2Lig compare against.
            TblResult(NbrCol, Lig) = Table(Col1, Lig) _
                           & " " & Table(Col2, Lig)
        Next
        Tbl_ReqAjtCol = TblResult

    End Function
    '----------------------------------------------------
    ' SUPPRIME UNE COLONNE
    '   - Table = la table de recherche
    '   - Col   = la colonne à enlever
    ' Retourne la table réduite.
    '----------------------------------------------------
    Public Function Tbl_ReqSupCol(ByVal Table As String(,), _
                                  ByVal Col As Integer) As String(,)
        Dim TblTemp As String(,)

        ' The upper bound GetLength(0) - 2 gives one column fewer than the source.
        TblTemp = New String(Table.GetLength(0) - 2, _
                               Table.GetLength(1) - 1) {}
        For Lig As Integer = 0 To Table.GetLength(1) - 1
            For C As Integer = 0 To Table.GetLength(0) - 1
                ' Columns before Col keep their index, and later ones move down by one. With 4
                ' columns and Col = 1, source columns 0, 2 and 3 become 0, 1 and 2.
                If C < Col Then
                    TblTemp(C, Lig) = Table(C, Lig)
                ElseIf C > Col Then
                    TblTemp(C - 1, Lig) = Table(C, Lig)
                End If
            Next
        Next

        Tbl_ReqSupCol = TblTemp
    End Function
    '----------------------------------------------------
    ' AJOUTE UNE COLONNE EN FONCTION D'UNE CORRESPONDANCE
    '   - Table1 = la 1ère table
    '   - Col1  = la colonne du critère de la 1ère table
    '   - Table2 = la 2ème table
    '   - Col2  = la colonne du critère de la 2ème table
    '   - ColR  = la colonne du résultat de la 2ème table
    ' Retourne la 1ème table + colonne résultat de la 2ème 
    '----------------------------------------------------
    Public Function Tbl_ReqAjtCor(ByVal Table1 As String(,), _
                                  ByVal Col1 As Integer, _
                                  ByVal Table2 As String(,), _
                                  ByVal Col2 As Integer, _
                                  ByVal ColR As Integer) As String(,)
        Dim NbrCol As Integer
        Dim TblResult As String(,)

        NbrCol = Table1.GetLength(0)
        ' The result has all of Table1's columns plus one, and it keeps Table1's rows in order.
        TblResult = New String(Table1.GetLength(0), _
                               Table1.GetLength(1) - 1) {}
        For Lig As Integer = 0 To Table1.GetLength(1) - 1
            For Col As Integer = 0 To NbrCol - 1
                TblResult(Col, Lig) = Table1(Col, Lig)
            Next
            ' The first row of Table2 whose Col2 equals this row's Col1 supplies the value. With
            ' no match the cell receives Tbl_ValStrErreur.
            TblResult(NbrCol, Lig) = Tbl_RechVal(Table2, _
                                            Table1(Col1, Lig), _
                                            Col2, ColR)
        Next
        Tbl_ReqAjtCor = TblResult

    End Function
    '----------------------------------------------------
    ' REQUETE LIEE DE DEUX TABLES
    '   - Table1 = la 1ère table
    '   - Col1  = la colonne de liaison de la 1ère table
    '   - Table2 = la 2ème table
    '   - Col2  = la colonne de liaison de la 2ème table
    ' Retourne la 2ème table pour les lignes où la liaison
    ' est vérifiée
    '----------------------------------------------------
    Public Function Tbl_ReqAjtLie(ByVal Table1 As String(,), _
                                  ByVal Col1 As Integer, _
                                  ByVal Table2 As String(,), _
                                  ByVal Col2 As Integer) As String(,)
        Dim TblResult As String(,)

        ' The columns are Table1's followed by Table2's. The rows follow Table2 one for one, so
        ' the result always has Table2's row count, whatever the number of matches.
        TblResult = New String(Table1.GetLength(0) _
                             + Table2.GetLength(0) - 1, _
                               Table2.GetLength(1) - 1) {}
        For Lig2 As Integer = 0 To Table2.GetLength(1) - 1
            For Lig1 As Integer = 0 To Table1.GetLength(1) - 1
                ' Every row of Table1 is tested, so when several rows match the same Table2 row,
                ' the last match is the one kept. Rows of Table2 with no match stay Nothing in
                ' every column.
                If Table1(Col1, Lig1) = Table2(Col2, Lig2) Then
                    For C1 As Integer = 0 _
                        To Table1.GetLength(0) - 1
                        TblResult(C1, Lig2) = Table1(C1, Lig1)
                    Next
                    For C2 As Integer = 0 _
                        To Table2.GetLength(0) - 1
                        ' Table2's columns start at offset Table1.GetLength(0), just after
                        ' Table1's last column.
                        TblResult(Table1.GetLength(0) + C2, Lig2) _
                             = Table2(C2, Lig2)
                    Next
                End If
            Next
        Next
        Tbl_ReqAjtLie = TblResult

    End Function
    '----------------------------------------------------
    ' INVERSION DU FORMAT DE DATE
    '   - Dat = la date au format JJ/MM/AAAA
    ' Retourne AAAAMMJJ, dont l'ordre alphabétique est
    ' celui des dates
    '----------------------------------------------------
    Private Function InvFrmDate(ByVal Dat As String) As String
        InvFrmDate = Mid(Dat, 7, 4) & Mid(Dat, 4, 2) & Mid(Dat, 1, 2)

    End Function
    '******************************************************************
    '     STATISTIQUES
    '******************************************************************

    '------------------------------------------------
    ' COMPTE LE NOMBRE D'OCCURENCES DE RECHERCHE EXACTE
    ' D'UNE VALEUR
    '   - Table = la table de recherche
    '   - Val   = la chaîne recherchée
    '   - Col   = la colonne concernée par la recherche
    ' Retourne le nombre d'occurence
    '------------------------------------------------
    Public Function Tbl_Cpt(ByVal Table As String(,), _
                            ByVal Val As String, _
                            ByVal Col As Integer) As Integer
        Dim Lig As Integer

        ' 0 is kept for an empty table or no match. Unlike the row searches, the scan does not
        ' stop at the first match.
        Tbl_Cpt = 0
        For Lig = 0 To Table.GetLength(1) - 1
            If Table(Col, Lig) = Val Then
                Tbl_Cpt = Tbl_Cpt + 1
            End If
        Next

    End Function
    '------------------------------------------------
    ' COMPTE LE NOMBRE D'OCCURENCES DE RECHERCHE EXACTE
    ' DE DEUX VALEURS
    '   - Table = la table de recherche
    '   - Val1  = la 1ère chaîne recherchée
    '   - Col1  = la colonne concernée par la 1ère recherche
    '   - Val2  = la 2ème chaîne recherchée
    '   - Col2  = la colonne concernée par la 2ème recherche
    ' Retourne le nombre d'occurence
    '------------------------------------------------
    Public Function Tbl_Cpt(ByVal Table As String(,), _
                            ByVal Val1 As String, _
                            ByVal Col1 As Integer, _
                            ByVal Val2 As String, _
                            ByVal Col2 As Integer) As Integer
        Dim Lig As Integer

        Tbl_Cpt = 0
        For Lig = 0 To Table.GetLength(1) - 1
            ' Both values must match on the same row for it to be counted.
            If Table(Col1, Lig) = Val1 _
           And Table(Col2, Lig) = Val2 Then
                Tbl_Cpt = Tbl_Cpt + 1
            End If
        Next

    End Function

End Module
