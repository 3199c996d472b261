''' <summary>
''' Opens company tables by fixed numeric id through one shared application instance, and drives
''' engine objects that create or load customers, articles, orders and payments. The table accessors
''' at the top each return one opened table typed for its use. Each Creer routine follows the same
''' order: create an engine object from the instance, test the code with Exist, then Create or Load,
''' set fields by numeric id, and Save against a fresh verification object whose messages Display
''' shows. The two price functions build an unsaved order with one line so the engine fills in
''' prices, and getTarifArticle then walks the article's quantity price grid. The Lister and Detail
''' routines iterate tables with For Each and print rows to the debug output.
''' </summary>
Module Module_Ciel

    Public Function CielGetTableEcoTaxes() As WGestCom.WgcTableEcoTaxes
        ' Each accessor passes a fixed id to OpenTable and assigns the result to its declared
        ' return type, so an object of another type fails with a cast error in the caller rather
        ' than here.
        CielGetTableEcoTaxes = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97058)
    End Function

    ''' <summary>
    ''' Returned as a plain Table, so callers read its columns with GetVal and numeric field ids
    ''' instead of typed fld properties.
    ''' </summary>
    Public Function CielGetTableArticle() As sggComLib.Table
        CielGetTableArticle = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97002)
    End Function

    Public Function CielGetTableCategorieArticle() As WGestCom.WgcTableCategArticle
        CielGetTableCategorieArticle = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(8485625)
    End Function

    ''' <summary>
    ''' Also a plain Table, read by column number.
    ''' </summary>
    Public Function CielGetTableFournisseur() As sggComLib.Table
        CielGetTableFournisseur = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97007)
    End Function

    Public Function CielGetTableMarque() As WGestCom.WgcTableMarque
        CielGetTableMarque = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(8485612)
    End Function

    Public Function CielGetTableDepots() As WGestCom.WgcTableDepot
        CielGetTableDepots = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97009)
    End Function

    Public Function CielGetTableTarifDirect() As WGestCom.WgcTableTarifDirect
        CielGetTableTarifDirect = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(8485622)
    End Function

    Public Function CielGetTableTarifFam() As WGestCom.WgcTableTarifFam
        CielGetTableTarifFam = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97011)
    End Function

    Public Function CielGetTableTpf() As WGestCom.WgcTableTpf
        CielGetTableTpf = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97032)
    End Function

    Public Function CielGetTablePays() As WGestCom.CamTableCty
        CielGetTablePays = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(27)
    End Function

    Public Function CielGetTableFamille() As WGestCom.WgcTableFamArt
        CielGetTableFamille = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97008)
    End Function

    Public Function CielGetTablePieceHFournisseur() As WGestCom.WgcTablePieceHFou
        CielGetTablePieceHFournisseur = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97043)
    End Function

    Public Function CielGetTablePieceLFournisseur() As WGestCom.WgcTablePieceLFou
        CielGetTablePieceLFournisseur = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97044)
    End Function

    ''' <summary>
    ''' Opens a workspace rather than a table, using the same id as CielGetTablePieceHFournisseur.
    ''' </summary>
    Public Function CielGetWorkspacePieceFournisseur() As sggComLib.Workspace
        CielGetWorkspacePieceFournisseur = AtooNext.Sage50c.Application.Instance.CielSoc.OpenWorkspace(97043)
    End Function

    ''' <summary>
    ''' Prints the rows of one table and the spare field titles of another, makes sure customer
    ''' CLI0013 exists, reads its field 68 and looks it up in a second table, then builds and saves
    ''' an order for a different fixed customer with one comment line and one priced article line.
    ''' </summary>
    Public Sub CreerPieceClient()
        Dim DocNumber As String = ""
        Dim bRet As Boolean = False
        Dim STR As String = Chr(9)
        Dim cielVerif As sggComLib.Verif
        Dim pClient As WGestCom.WgcEngClient
        Dim pPieceClient As WGestCom.WgcEngPieceCli
        Dim pLigneClient As WGestCom.WgcEngLineCli
        Dim pregcli As WGestCom.WgcEngRegCli = Nothing
        Dim sNumPiece As String
        Dim regTab As WGestCom.WgcTableRegHCli
        Dim index As Integer = 0

        ' The wait cursor set here is put back to Default at the end of the routine.
        Cursor.Current = Cursors.WaitCursor

        regTab = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97012)

        Dim tabRepresentant As sggComLib.Table
        ' The loop variable is never read; each pass moves the table to its next record, and the
        ' fld properties are read from the table itself.
        For Each index In regTab
            Debug.Print("{0}, {1}, {2}, {3}", regTab.fldNum, regTab.fldTypeReg, regTab.fldTypeReglement, regTab.fldCdTypModReg)
        Next index

        tabRepresentant = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97004)

        ' Titles of Spare User 1 to 30 are probed one by one; the empty Catch lets the loop go on
        ' when a name does not exist, and only non-empty titles are printed.
        For index = 1 To 30
            Try
                If tabRepresentant.Fields.Item("Spare User " & index.ToString).Title <> "" Then
                    Dim champ As String = "Spare User " & index.ToString
                    Dim Title As String = tabRepresentant.Fields.Item("Spare User " & index.ToString).Title
                    Debug.Print("Field {0} - {1} = {2} ", index, champ, Title)
                End If
            Catch ex As Exception
            End Try
        Next

        Cursor.Current = Cursors.WaitCursor

        pClient = AtooNext.Sage50c.Application.Instance.CreateWgcEngClient

        ' Exist is checked first so an existing customer is left unchanged; in both cases it is
        ' loaded again further down.
        If pClient.Exist("CLI0013") = False Then
            pClient.Create()
            ' Create runs before Code is assigned, so this prints the code the engine proposed
            ' before it is overwritten with CLI0013.
            Debug.Print(pClient.Code)

            pClient.Code = "CLI0013"
            pClient.Name = "Client CLI00013"
            ' Field values are passed as text by field id, including numeric ones such as the "1"
            ' for field 22.
            pClient.SetFieldIdValStr(46, "4110110000000")
            pClient.SetFieldIdValStr(21, "Particulier")
            pClient.SetFieldIdValStr(49, "Client créer par le logiciel DemoLink GesCom le 9 Juillet 2009")
            pClient.SetFieldIdValStr(22, "1")

            ' Onglet Adresse
            pClient.SetFieldIdValStr(3, "DEMO SOFT")
            pClient.SetFieldIdValStr(5, "1 Rue de l'Exemple")
            pClient.SetFieldIdValStr(6, "Zone d'Activites Demo")
            pClient.SetFieldIdValStr(7, "Bureau 404")
            pClient.SetFieldIdValStr(8, "99100")
            pClient.SetFieldIdValStr(9, "VILLE DEMO")
            pClient.SetFieldIdValStr(11, "France")
            pClient.SetFieldIdValStr(25, "01 00 00 00 01")
            pClient.SetFieldIdValStr(27, "01 00 00 00 02")

            ' Onglet adresse de livraison
            pClient.SetFieldIdValStr(12, "DEMO SOFT")
            pClient.SetFieldIdValStr(14, "Immeuble Exemple")
            pClient.SetFieldIdValStr(15, "5 Avenue Exemple")
            pClient.SetFieldIdValStr(16, "Bureau 404")
            pClient.SetFieldIdValStr(17, "99110")
            pClient.SetFieldIdValStr(18, "VILLE EXEMPLE")
            pClient.SetFieldIdValStr(20, "France")
            pClient.SetFieldIdValStr(72, "06 00 00 00 03")

            ' Onglet des contact
            pClient.CtcCreate()
            pClient.CtcSetFieldIdValStr(1, "DUPONT Jean")
            pClient.CtcSetFieldIdValStr(2, "M.")
            pClient.CtcSetFieldIdValStr(3, "")
            pClient.CtcSetFieldIdValStr(8, "j.dupont@demosoft.example")
            pClient.CtcSetFieldIdValStr(4, "01 00 00 00 01")
            pClient.CtcSetFieldIdValStr(6, "01 00 00 00 02")
            pClient.CtcSetFieldIdValStr(5, "06 00 00 00 03")
            pClient.CtcSetFieldIdValStr(10, "Demo Soft")
            pClient.CtcSave()

            DocNumber = ""
            ' A new verification object collects the messages of this Save; Display shows them
            ' when Save returns False or throws.
            cielVerif = AtooNext.Sage50c.Application.Instance.CielApp.CreateVerif()
            Try
                ' The True branch is empty, so a successful save shows nothing.
                If pClient.Save(cielVerif, DocNumber) = True Then
                Else
                    cielVerif.Display()
                End If
            Catch ex As Exception
                cielVerif.Display()
                MessageBox.Show("Echec de la création du client." & vbCrLf & vbCrLf & ex.Message)
            End Try
        End If

        ' Load runs whether the customer was just created or already existed, so field 68 below is
        ' always read from the stored record.
        pClient.Load("CLI0013")

        Dim champLibre As String = ""
        Dim RepresentantId As Integer = 0

        ' champLibre is used twice: to match rows of the table opened next and as the value
        ' written to the order's field 144.
        pClient.GetFieldIdValStr(68, champLibre)

        ' The tabRepresentant variable is reused for a table with the same id as
        ' CielGetTableTarifDirect.
        tabRepresentant = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(8485622)
        ' CurIndex 1 sets the index that the For Each below walks.
        tabRepresentant.CurIndex = 1
        ' Rows whose column 1 is "0" are skipped; for the others, a column 2 equal to champLibre
        ' stores column 1 as an integer. With several matches the last one in index order wins,
        ' and with none RepresentantId stays 0.
        For Each index In tabRepresentant
            If CStr(tabRepresentant.GetVal(1)) <> "0" Then
                If champLibre = CStr(tabRepresentant.GetVal(2)) Then
                    RepresentantId = Convert.ToInt32(tabRepresentant.GetVal(1))
                End If
            End If
        Next

        ' The order is written for the fixed customer code 0002406, not for CLI0013.
        Dim NumClient As String = "0002406"
        Dim TypePiece As WGestCom.eWgcType = WGestCom.eWgcType.kWgcTypeCde

        pPieceClient = AtooNext.Sage50c.Application.Instance.CreateWgcEngPieceCli

        ' Create with the order type must run before the header fields are set, because it starts
        ' the new piece.
        pPieceClient.Create(TypePiece)
        'Pièce 
        pPieceClient.Client = NumClient

        pPieceClient.Date = Now()

        pPieceClient.Name = "Client Boutique"
        pPieceClient.Adress1 = "12 Rue de la poste"
        pPieceClient.Adress2 = "ZAC des Champs bleu"
        pPieceClient.Adress3 = "Etage 1"
        pPieceClient.PostalCode = "750018"
        pPieceClient.City = "Paris"
        pPieceClient.Country = "France"
        pPieceClient.FacTTC = False
        pPieceClient.PortSoumisTVA = 10

        pPieceClient.SetFieldIdValStr(74, "1")
        ' The short date string follows the current culture's date format.
        pPieceClient.SetFieldIdValStr(52, Now().ToShortDateString)
        pPieceClient.RefWeb = "RefWeb"

        pPieceClient.Remarque = "Remarque"

        pPieceClient.ModeRglt = ""
        pPieceClient.RefTier = "RefTier"

        pPieceClient.SetFieldIdValStr(32, "kWgcFidPieceHCliReference")
        pPieceClient.SetFieldIdValStr(62, "RefTier")
        pPieceClient.SetFieldIdValStr(145, "RefWeb")
        pPieceClient.SetFieldIdValStr(48, "kWgcFidPieceHCliObservations")
        pPieceClient.SetFieldIdValStr(144, champLibre)
        pPieceClient.SetFieldIdValStr(34, "REP0001")
        pPieceClient.SetFieldIdValStr(154, "AF0001")
        pPieceClient.SetFieldIdValStr(45, "Local")
        pPieceClient.SetFieldIdValStr(56, "0")
        ' This sets a field by its name, where the lines around it use numeric ids.
        pPieceClient.SetFieldValStr("Spare User 1", "Champ Perso 1")
        pPieceClient.SetFieldIdValStr(53, "RE0138")

        ' One line object serves both lines; the first AddLine takes it with only a description,
        ' then RazLine clears it before it is filled with the article.
        pLigneClient = AtooNext.Sage50c.Application.Instance.CreateWgcEngLineCli
        ' This first line carries only a description, with no article or quantity.
        pLigneClient.Description = "Un commentaire"
        pPieceClient.AddLine(pLigneClient)

        ' Ajout d'un Deuxieme article.
        pLigneClient.RazLine()
        pLigneClient.Article = "AR0001"
        pLigneClient.Quantite = 2

        pLigneClient.Description = "DISTRIBUTEUR CRYSTAL 450ML PALETTE (sans prix)"

        ' The price lookup takes the order's customer and the line's article and quantity, so all
        ' three must be assigned before this call; here the customer is 0002406 and the quantity
        ' 2.
        Dim prixClient As AtooNext.Sage50c.Classes.CustomerProductPrice = AtooNext.Sage50c.Application.Instance.getCustomerProductPrice(pPieceClient.Client, pLigneClient.Article, pLigneClient.Quantite)

        ' The unit price and discount rate from the lookup overwrite whatever the line held for
        ' this article.
        pLigneClient.PUHT = prixClient.PrixUnitaireHT
        pLigneClient.TauxRemise = prixClient.TauxRemise

        pPieceClient.AddLine(pLigneClient)

        ' The number is read before Save.
        sNumPiece = pPieceClient.Numero

        ' A new verification object is used for the order so earlier customer messages are not
        ' shown again.
        cielVerif = AtooNext.Sage50c.Application.Instance.CielApp.CreateVerif()

        Try
            ' bRet becomes True only when Save returns True; a False result shows the verification
            ' messages.
            If pPieceClient.Save(cielVerif) = True Then
                bRet = True
            Else
                cielVerif.Display()
            End If
        Catch ex As Exception
            cielVerif.Display()
            ' On an exception both the verification messages and the exception text are shown, one
            ' after the other.
            MessageBox.Show("Echec de l'enregistrement de la pièce." & vbCrLf & vbCrLf & ex.Message)
        End Try


        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Holds the prices of one article line. Every field starts at 0, so a value the caller does
    ''' not fill stays 0.
    ''' </summary>
    Class TarifClient
        Public PUHT As Double = 0
        Public PUTTC As Double = 0
        Public TauxRemise As Double = 0
        Public RemiseHT As Double = 0
        Public RemiseTTC As Double = 0

    End Class

    Public Function getTarifArticleClient(ByVal CodeArticle As String, ByVal Quantite As Double, ByVal CodeClient As String) As TarifClient
        Dim temp As New TarifClient

        Dim CodeClientDefaut As String
        Dim IsTTC As Boolean
        Dim PrixUnitaireHT As Double
        Dim PrixUnitaireTTC As Double

        Dim pClientTab As sggComLib.Table
        pClientTab = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97003)
        ' ReadN(1) positions the table on its first record, and column 1 of that record gives the
        ' default customer code.
        pClientTab.ReadN(1)
        CodeClientDefaut = pClientTab.GetVal(1).ToString

        Dim pPieceClient As WGestCom.WgcEngPieceCli
        Dim TypePiece As WGestCom.eWgcType = WGestCom.eWgcType.kWgcTypeCde

        pPieceClient = AtooNext.Sage50c.Application.Instance.CreateWgcEngPieceCli

        pPieceClient.Create(TypePiece)
        'Pièce 
        pPieceClient.Client = CodeClientDefaut
        pPieceClient.Date = Now()
        pPieceClient.Name = "Client Boutique"

        Dim pLignePiece As WGestCom.WgcEngLineCli
        pLignePiece = AtooNext.Sage50c.Application.Instance.CreateWgcEngLineCli
        pLignePiece.Article = CodeArticle
        pLignePiece.Quantite = Quantite
        pPieceClient.AddLine(pLignePiece)

        pPieceClient.Client = CodeClient
        pPieceClient.LoadLine(1, pLignePiece)

        temp.PUHT = pLignePiece.PUHT
        temp.PUTTC = pLignePiece.PUTTC
        temp.TauxRemise = pLignePiece.TauxRemise

        ' Fields 20 and 21 are read through the string getter into Double fields, relying on the
        ' implicit conversion of the returned text.
        pLignePiece.GetFieldIdValStr(20, temp.RemiseHT)
        pLignePiece.GetFieldIdValStr(21, temp.RemiseTTC)

        getTarifArticleClient = temp
    End Function

    ''' <summary>
    ''' Returns the article's price for a quantity. It starts from column 32 of the article record
    ''' and, when a grid number is known, replaces it with the value of the last qualifying row of
    ''' that grid column. It also builds a temporary order line the same way as
    ''' getTarifArticleClient and shows its unit price and discount.
    ''' </summary>
    Public Function getTarifArticle(ByVal CodeArticle As String, ByVal Quantite As Double, Optional ByVal CodeClient As String = "", Optional ByVal GrilleTarif As Integer = 0) As Double

        Dim CodeClientDefaut As String
        Dim IsTTC As Boolean
        Dim PrixUnitaireHT As Double
        Dim PrixUnitaireTTC As Double

        Dim pClientTab As sggComLib.Table
        pClientTab = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97003)
        pClientTab.ReadN(1)
        CodeClientDefaut = pClientTab.GetVal(1).ToString


        Dim pPieceClient As WGestCom.WgcEngPieceCli
        Dim TypePiece As WGestCom.eWgcType = WGestCom.eWgcType.kWgcTypeCde

        pPieceClient = AtooNext.Sage50c.Application.Instance.CreateWgcEngPieceCli

        pPieceClient.Create(TypePiece)
        'Pièce 
        pPieceClient.Client = CodeClientDefaut
        pPieceClient.Date = Now()
        pPieceClient.Name = "Client Boutique"

        Dim pLignePiece As WGestCom.WgcEngLineCli
        pLignePiece = AtooNext.Sage50c.Application.Instance.CreateWgcEngLineCli
        pLignePiece.Article = CodeArticle
        pLignePiece.Quantite = Quantite
        pPieceClient.AddLine(pLignePiece)

        pPieceClient.Client = CodeClient
        pPieceClient.LoadLine(1, pLignePiece)

        ' Both message boxes appear on every call and block until the user closes them.
        MsgBox(pLignePiece.PUHT)
        MsgBox(pLignePiece.TauxRemise)

        Dim pArticle As sggComLib.Table
        pArticle = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97002)
        ' The article code is set as the key, then an exact read on index 1 positions the table on
        ' that article.
        pArticle.SetVal(1, CodeArticle)
        pArticle.Read(sggComLib.eReadMode.kReadModeExact, 1)

        'si code client est passé on va récupéré la grille tarifaire de ce client
        If CodeClient <> "" And GrilleTarif = 0 Then
            pClientTab.SetVal(1, CodeClient)
            pClientTab.Read(sggComLib.eReadMode.kReadModeExact, 1)

            ' Column 78 of the customer record holds the grid number, converted from text to the
            ' Integer parameter.
            GrilleTarif = pClientTab.GetVal(78).ToString

        End If

        'initialiser la variable tarif avec le prix de la fiche article
        Dim tarif As Decimal
        ' This article price is the result when there is no grid, the grid has no rows, or no row
        ' qualifies.
        tarif = Convert.ToDecimal(pArticle.GetVal(32))

        'création de variable de travaille
        Dim i As Integer
        Dim j As Integer

        Dim Qte As Double = 0
        Dim ValeurConvertie As Double = 0
        Dim RemiseConverti As Double = 0

        Dim PrixCalcule As Double = CDbl(tarif)
        ' TypePrix decides below whether a fixed grid amount is treated as including VAT.
        Dim TypePrix As String = pArticle.GetVal(48).ToString
        Dim TauxTVA As Double = Convert.ToDecimal(pArticle.GetVal(35))
        Dim PrixAchat As Double = Convert.ToDecimal(pArticle.GetVal(28).ToString)

        If GrilleTarif > 0 Then
            'récupéré le nombre de ligne et de colonnes de la grille article
            pArticle.GetFieldDim(53, i, j)
            If i > 0 Then

                'récupéré le type de remise
                Dim TypeRemise As String = Trim(pArticle.GetVal(54).ToString)
                For l As Integer = 1 To i
                    Qte = Convert.ToDecimal(pArticle.GetValLC(53, l, 0).ToString)
                    PrixCalcule = 0
                    ' The cell is read from the column of the selected grid in the current row.
                    ValeurConvertie = Convert.ToDouble(pArticle.GetValLC(53, l, GrilleTarif).ToString)

                    ' An empty or zero cell is skipped and leaves tarif unchanged.
                    If ValeurConvertie = 0 Then
                        'sauter si il y a pas d'entrée
                    Else
                        ' Four cases give the price: a coefficient times the purchase price, a
                        ' percentage off the sale price, or otherwise, and in the Montant case,
                        ' the cell taken as the price itself.
                        If TypeRemise <> "Montant" Then
                            If TypeRemise = "Coefficient / Px.d'achat HT" Then
                                ' With a coefficient of 2.5 and a purchase price of 40 the row's
                                ' price is 100.
                                PrixCalcule = PrixAchat * ValeurConvertie
                                RemiseConverti = 0
                            ElseIf TypeRemise = "% remise / Px. de vente HT" Then
                                ' Percentage mode takes the cell's percentage off the article's own
                                ' sale price, e.g. 75 less 20 % = 60.
                                PrixCalcule = Convert.ToDouble(pArticle.GetVal(32)) * (1 - ValeurConvertie / 100)
                                RemiseConverti = ValeurConvertie
                            Else
                                ' A fixed amount entered as a VAT-inclusive price is brought back
                                ' to excluding VAT, e.g. 120 at a 20 % rate gives 120 / 1.2 = 100.
                                PrixCalcule = ValeurConvertie
                                If TypePrix = "Le prix de vente TTC" Then
                                    PrixCalcule = ValeurConvertie / (1 + (TauxTVA / 100))
                                End If
                                RemiseConverti = 0
                            End If
                        Else
                            ' In Montant mode the cell is the price, with the same VAT removal as
                            ' the branch above.
                            PrixCalcule = ValeurConvertie
                            If TypePrix = "Le prix de vente TTC" Then
                                PrixCalcule = ValeurConvertie / (1 + (TauxTVA / 100))
                            End If
                            RemiseConverti = 0
                        End If

                        'si on arrive à la derniere ligne ou le prix correspond à la qte
                        If Qte <= Quantite Then
                            'affectué le prix
                            tarif = PrixCalcule
                        End If
                    End If
                Next
            End If

        End If

        ' Rows are visited in grid order and each row whose threshold is at most Quantite
        ' overwrites tarif, so the last such row wins. With thresholds 1, 10 and 50 and a quantity
        ' of 12, the row for 10 gives the price. The Decimal widens to Double on return.
        Return tarif

    End Function

    ''' <summary>
    ''' Prints the rows of the payment table, then creates one payment of 221.45 by CHQ for the
    ''' account CLI0013, with field 50 set to CD0007, and saves it with the kWgcOptionsRegoptSolder
    ''' option.
    ''' </summary>
    Public Sub CreerReglements()
        Dim DocNumber As String = ""
        Dim bRet As Boolean = False
        Dim STR As String = Chr(9)

        Dim pregcli As WGestCom.WgcEngRegCli = Nothing

        Dim regTab As WGestCom.WgcTableRegHCli

        regTab = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97012)

        ' As elsewhere, the loop value is unused and each record is read through the table's fld
        ' properties.
        For Each index As Integer In regTab
            Debug.Print(regTab.fldNum & " - " & regTab.fldTypeReglement.ToString & " - " & regTab.fldTypeReg.ToString)
        Next index

        Cursor.Current = Cursors.WaitCursor

        Dim DateEch As String

        Dim NumReglement As String
        Dim cdCompteComptable As String
        Dim typeReglement As WGestCom.eWgcType

        NumReglement = "CD0007"
        cdCompteComptable = "CLI0013"

        typeReglement = WGestCom.eWgcType.kWgcTypeCde

        Dim cielVerif As sggComLib.Verif
        cielVerif = AtooNext.Sage50c.Application.Instance.CielApp.CreateVerif()
        Try
            pregcli = AtooNext.Sage50c.Application.Instance.CreateWgcEngRegCli

            pregcli.Create()
            pregcli.Tiers = cdCompteComptable
            pregcli.Date = Now()
            pregcli.Montant = 221.45
            pregcli.ModePayment = "CHQ"
            pregcli.SetFieldIdValStr(50, NumReglement)


            ' The result of Save is not tested, so the verification messages are shown only when
            ' Save throws.
            pregcli.Save(WGestCom.eWgcOptionsReg.kWgcOptionsRegoptSolder, cielVerif)


        Catch ex As Exception
            cielVerif.Display()
            MessageBox.Show("Echec de l'enregistrement du règlement." & vbCrLf & vbCrLf & ex.Message)
        End Try

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Prints every row of the family table, then either creates article ATSC-GC-2P with full
    ''' identification and pricing data or, when it already exists, loads it and changes only fields
    ''' 4 and 39.
    ''' </summary>
    Public Sub CreerArticle()
        Dim DocNumber As String = ""
        Dim bRet As Boolean = False
        Dim STR As String = Chr(9)

        Cursor.Current = Cursors.WaitCursor

        Dim tab As WGestCom.WgcTableFamArt
        tab = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97008)
        ' CurIndex 1 chooses the index the For Each walks.
        tab.CurIndex = 1
        Dim row As Integer
        For Each row In tab
            Dim token As String
            token = tab.fldLibelle
            token += " - "
            token += tab.fldCode.ToString
            Debug.Print(token)
        Next row

        Dim article As WGestCom.WgcEngArticle

        'avec WGestCom
        article = AtooNext.Sage50c.Application.Instance.CreateWgcEngArticle

        If article.Exist("ATSC-GC-2P") = False Then
            ' Create runs before Code is set, so the printed code is the engine's default.
            article.Create()
            Debug.Print("Code article par defaut : " & article.Code)
            ' ---------------
            '  Onglet Identification
            ' ---------------
            article.Code = "ATSC-GC-2P"
            article.Libelle = "DemoLink GesCom Pro 2P"
            article.Description = "Description du logiciel"

            article.ModeCalcPV = WGestCom.eWgcModeCalcPV.kWgcModeCalcPVFixerPVHT
            ' Purchase and sale prices are set directly after the price calculation mode.
            article.PAHT = 40.23
            article.PVHT = 189.0
            'Condition d'achat - Prix d'achat - Fixé le PV TTC ou HT
            article.SetFieldIdValStr(127, "Anglais")
            article.SetFieldIdValStr(128, "Description longue en Anglais")
            article.SetFieldIdValStr(129, "Espagnol")
            article.SetFieldIdValStr(130, "Description longue en Espagnol")
            article.SetFieldIdValStr(12, "AT01")
            ' Decimal values are given as text with a comma as separator.
            article.SetFieldIdValStr(35, "19,6")
            article.SetFieldIdValStr(15, "2,5")
            article.SetFieldIdValStr(38, "1")
            article.SetFieldIdValStr(51, "DEP0003")
            article.SetFieldIdValStr(39, "99")

            Dim NumDoc As String = ""
            Dim cielVerif As sggComLib.Verif
            cielVerif = AtooNext.Sage50c.Application.Instance.CielApp.CreateVerif()
            Try
                article.Save(cielVerif, NumDoc)
            Catch ex As Exception
                cielVerif.Display()
                MessageBox.Show("Echec de la création de l'article." & vbCrLf & vbCrLf & ex.Message)
            End Try

            ' Display runs after the Try on every path, so messages appear even after a successful
            ' save.
            cielVerif.Display()
        Else
            ' For an existing article only the fields set below change; the others keep their
            ' stored values.
            article.Load("ATSC-GC-2P")

            ' ---------------
            '  Onglet Identification
            ' ---------------
            article.SetFieldIdValStr(4, DecodeUTF8("Description longue du logiciel DemoLink GesCom monoposte"))

            ' Field 39 becomes "9" here, where a new article gets "99".
            article.SetFieldIdValStr(39, "9")

            Dim NumDoc As String = ""
            Dim cielVerif As sggComLib.Verif
            cielVerif = AtooNext.Sage50c.Application.Instance.CielApp.CreateVerif()
            Try
                article.Save(cielVerif, NumDoc)
            Catch ex As Exception
                cielVerif.Display()
                MessageBox.Show("Echec de la modification de l'article." & vbCrLf & vbCrLf & ex.Message)
            End Try

            cielVerif.Display()
        End If

        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' Creates customer DEMOSOFT only when the code is absent. If Create fails it returns at once.
    ''' Before the customer refers to accounting number 411011 in field 46, that number is created
    ''' if missing.
    ''' </summary>
    Public Sub CreerClient()
        Dim DocNumber As String = ""
        Dim bRet As Boolean = False
        Dim STR As String = Chr(9)

        Cursor.Current = Cursors.WaitCursor

        Dim client As WGestCom.WgcEngClient
        Dim Compte As WGestCom.CtaEngCompte

        client = AtooNext.Sage50c.Application.Instance.CreateWgcEngClient
        Compte = AtooNext.Sage50c.Application.Instance.CreateCtaEngCompte()

        ' Si le client n'existe pas 
        If client.Exist("DEMOSOFT") = False Then

            If client.Create() = False Then
                Debug.Print("   -> CielErreurCreationClient")
                Debug.Print("   -> Client.Create()")
                Return
            End If
            ' The account must exist before field 46 points to it, so it is created here when
            ' absent.
            If Compte.Exist("411011") = False Then
                AtooNext.Sage50c.Application.Instance.CreateCustomerAccountingNumber("411011", "Client Demo Soft")
            End If
            client.Code = "DEMOSOFT"
            client.Name = "Demo Soft"

            ' Field 128 is "0" here and "1" in CreerProspect; apart from the account number and
            ' its creation, this is the only difference between the two routines.
            client.SetFieldIdValStr(128, "0")

            client.SetFieldIdValStr(54, "contact@demosoft.example")
            client.SetFieldIdValStr(46, "411011")

            client.SetFieldIdValStr(3, "Demo Soft")
            client.SetFieldIdValStr(5, "1 Rue de l'Exemple")
            client.SetFieldIdValStr(6, "Zone d'Activites Demo")
            client.SetFieldIdValStr(7, "")
            client.SetFieldIdValStr(8, "99100")
            client.SetFieldIdValStr(9, "VILLE DEMO")
            client.SetFieldIdValStr(11, "France")
            client.SetFieldIdValStr(25, "01 00 00 00 01")
            client.SetFieldIdValStr(27, "01 00 00 00 02")
            client.SetFieldIdValStr(26, "06 00 00 00 03")

            client.SetFieldIdValStr(28, "")

            client.CtcCreate()
            client.CtcSetFieldIdValStr(1, "DUPONT Jean")
            client.CtcSetFieldIdValStr(2, "M.")
            client.CtcSetFieldIdValStr(3, "Directeur Technique")
            client.CtcSetFieldIdValStr(8, "j.dupont@demosoft.example")
            client.CtcSetFieldIdValStr(4, "01 00 00 00 01")
            client.CtcSetFieldIdValStr(6, "01 00 00 00 02")
            client.CtcSetFieldIdValStr(5, "06 00 00 00 03")
            client.CtcSetFieldIdValStr(10, "http://www.demosoft.example")
            client.CtcSave()

            ' The inner Catch reports a failing Save and the outer one a failure before it, such
            ' as in CreateVerif; Display only runs when Save returns without an exception.
            Try
                Dim cielVerif As sggComLib.Verif
                cielVerif = AtooNext.Sage50c.Application.Instance.CielApp.CreateVerif()
                Dim NumDoc As String = ""
                Try
                    client.Save(cielVerif, NumDoc)
                    cielVerif.Display()
                Catch ex As Exception
                    Debug.Print("   -> Client.Save()")
                    Debug.Print(ex.Message)
                End Try

            Catch ex As Exception
                Debug.Print("   -> CielErreurCreationClient")
                Debug.Print(ex.Message)
            End Try
        End If
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same steps as CreerClient, but with field 128 set to "1" and account 41101100, which is not
    ''' checked or created. Both routines use the code DEMOSOFT, so whichever runs first creates the
    ''' record and the other then does nothing.
    ''' </summary>
    Public Sub CreerProspect()
        Dim DocNumber As String = ""
        Dim bRet As Boolean = False
        Dim STR As String = Chr(9)

        Cursor.Current = Cursors.WaitCursor
        Dim client As WGestCom.WgcEngClient

        client = AtooNext.Sage50c.Application.Instance.CreateWgcEngClient

        ' Si le client n'existe pas 
        If client.Exist("DEMOSOFT") = False Then

            If client.Create() = False Then
                Debug.Print("   -> CielErreurCreationClient")
                Debug.Print("   -> Client.Create()")
                Return
            End If

            client.Code = "DEMOSOFT"
            client.Name = "Demo Soft"

            client.SetFieldIdValStr(128, "1")

            client.SetFieldIdValStr(54, "contact@demosoft.example")
            client.SetFieldIdValStr(46, "41101100")

            client.SetFieldIdValStr(3, "Demo Soft")
            client.SetFieldIdValStr(5, "1 Rue de l'Exemple")
            client.SetFieldIdValStr(6, "Zone d'Activites Demo")
            client.SetFieldIdValStr(7, "")
            client.SetFieldIdValStr(8, "99100")
            client.SetFieldIdValStr(9, "VILLE DEMO")
            client.SetFieldIdValStr(11, "France")
            client.SetFieldIdValStr(25, "01 00 00 00 01")
            client.SetFieldIdValStr(27, "01 00 00 00 02")
            client.SetFieldIdValStr(26, "06 00 00 00 03")

            client.SetFieldIdValStr(28, "")

            client.CtcCreate()
            client.CtcSetFieldIdValStr(1, "DUPONT Jean")
            client.CtcSetFieldIdValStr(2, "M.")
            client.CtcSetFieldIdValStr(3, "Directeur Technique")
            client.CtcSetFieldIdValStr(8, "j.dupont@demosoft.example")
            client.CtcSetFieldIdValStr(4, "01 00 00 00 01")
            client.CtcSetFieldIdValStr(6, "01 00 00 00 02")
            client.CtcSetFieldIdValStr(5, "06 00 00 00 03")
            client.CtcSetFieldIdValStr(10, "http://www.demosoft.example")
            client.CtcSave()

            Try
                Dim cielVerif As sggComLib.Verif
                cielVerif = AtooNext.Sage50c.Application.Instance.CielApp.CreateVerif()
                Dim NumDoc As String = ""
                Try
                    client.Save(cielVerif, NumDoc)
                    cielVerif.Display()
                Catch ex As Exception
                    Debug.Print("   -> Client.Save()")
                    Debug.Print(ex.Message)
                End Try

            Catch ex As Exception
                Debug.Print("   -> CielErreurCreationClient")
                Debug.Print(ex.Message)
            End Try
        End If
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Walks the supplier piece headers, keeps those whose column 2 is 3, and prints their columns
    ''' 3 and 4.
    ''' </summary>
    Public Sub ListerCommandeAchats()
        Dim TxtRet As String = ""

        'Initialisation de debut des variables de boucle
        Dim Index As Integer = 0
        Dim TypePiece As Integer = 0

        Cursor.Current = Cursors.WaitCursor

        Dim CommandeAchat As sggComLib.Table
        Dim CommandeAchatLigne As sggComLib.Table

        CommandeAchat = CielGetTablePieceHFournisseur()
        CommandeAchatLigne = CielGetTablePieceLFournisseur()

        For Each Index In CommandeAchat
            ' GetVal returns the column value, converted implicitly to Integer for the comparison
            ' with 3.
            TypePiece = CommandeAchat.GetVal(2)
            If TypePiece = 3 Then
                ' TxtRet is cleared per header, so each printed line begins with ", ".
                TxtRet = ""
                TxtRet = TxtRet & ", " & CommandeAchat.GetVal(3).ToString
                TxtRet = TxtRet & ", " & CommandeAchat.GetVal(4).ToString
                For Each IndexLigne As Integer In CommandeAchatLigne
                Next
                Debug.Print(TxtRet)
            End If
        Next
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' Looks up customer 001 by exact read on index 3 of the customer piece table, prints the index
    ''' name and column 125 of the match, then moves one record forward and prints columns 4 and 36
    ''' of that record.
    ''' </summary>
    Public Sub ListerCommandeVentes()
        Dim TxtRet As String = ""

        'Initialisation de debut des variables de boucle
        Dim Index As Integer = 0
        Dim TypePiece As Integer = 0
        Dim CodeClientCherche As String = "001"
        Cursor.Current = Cursors.WaitCursor

        Dim ClientPiece As WGestCom.WgcTablePieceHCli
        ClientPiece = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97004)

        ' The key goes into fldClient before Read, because the exact read on index 3 searches with
        ' it.
        ClientPiece.fldClient = CodeClientCherche

        ClientPiece.Read(sggComLib.eReadMode.kReadModeExact, 3)

        Debug.Print(ClientPiece.IndexName(3))
        Debug.Print(ClientPiece.GetVal(125))

        ' Next moves past the matched record, so the document printed below is the one after it in
        ' index 3 order.
        ClientPiece.Next()

        Debug.Print(String.Format(" Document = {0}, {1}", ClientPiece.GetVal(4), ClientPiece.GetVal(36)))
    End Sub
    ''' <summary>
    ''' Prints, for each depot, its code and label through fld properties and its columns 1 and 2
    ''' through GetVal.
    ''' </summary>
    Public Sub ListerDepots()
        Dim TxtRet As String = ""

        'Initialisation de debut des variables de boucle
        Dim Index As Integer = 0

        Cursor.Current = Cursors.WaitCursor

        Dim Depots As WGestCom.WgcTableDepot

        Depots = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97009)

        For Each Index In Depots
            Debug.Print("{0}, {1}, {2}, {3}", Depots.fldCode, Depots.fldLibelle, Depots.GetVal(1).ToString, Depots.GetVal(2).ToString)
        Next
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Prints code, label, the fldIsRemTx flag and start date of each family price entry.
    ''' </summary>
    Public Sub ListerPromos()
        'Initialisation de debut des variables de boucle
        Dim Index As Integer = 0
        Dim TxtRet As String = ""

        Cursor.Current = Cursors.WaitCursor

        Dim Entete As WGestCom.WgcTableTarifFam

        Entete = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97011)

        For Each Index In Entete

            TxtRet = ""
            TxtRet = TxtRet & ", " & Entete.GetVal(3).ToString
            TxtRet = TxtRet & ", " & Entete.GetVal(4).ToString
            Debug.Print("{0}, {1}, {2}, {3}", Entete.fldCode, Entete.fldLibelle, Entete.fldIsRemTx, Entete.fldDateDeb)
        Next

        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Prints the id, name and title of every customer table field and the fields of local table
    ''' 84. When Code exists, it loads that customer and prints twelve fields of each contact, then
    ''' lists the customer and number of every customer piece header.
    ''' </summary>
    Public Sub DetailClient(ByVal Code As String)
        Dim TxtRet As String = ""

        'Initialisation de debut des variables de boucle
        Dim index As Integer = 0

        Cursor.Current = Cursors.WaitCursor

        Dim TableClient As WGestCom.WgcTableCli
        Dim IFieldInf As sggComLib.IFieldInfo
        TableClient = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97003)

        For Each IFieldInf In TableClient.Fields
            Debug.Print(String.Format("Field {0} - {1} = {2} ", IFieldInf.Id, IFieldInf.Name, IFieldInf.Title))
        Next

        ' InitLocTable prepares the local table for field 84 and GetLocTable fills it, so its
        ' field list can be printed.
        Dim TableContact As sggComLib.Table = TableClient.InitLocTable(84)
        TableClient.GetLocTable(84, TableContact)

        For Each IFieldInf In TableContact.Fields
            Debug.Print("{0} - {1}", IFieldInf.Id, IFieldInf.Name)
        Next

        Dim EnginClient As WGestCom.WgcEngClient
        Dim PieceTaxe As WGestCom.WgcEngLineCli

        EnginClient = AtooNext.Sage50c.Application.Instance.CreateWgcEngClient

        If EnginClient.Exist(Code) = True Then
            EnginClient.Load(Code)

            Dim NbContact As Integer
            NbContact = EnginClient.CtcNb
            ' Contacts are numbered from 1 to CtcNb; with no contacts the loop does not run.
            ' CtcLoad must come before the getters, which read from the loaded contact.
            For index = 1 To NbContact
                EnginClient.CtcLoad(index)
                ' These are the same contact ids CreerClient writes, e.g. 1 is printed as the
                ' name, 8 as the email and 10 as the company; TxtRet is overwritten by each call.
                EnginClient.CtcGetFieldIdValStr(1, TxtRet)
                Debug.Print("Nom = " & TxtRet)
                EnginClient.CtcGetFieldIdValStr(2, TxtRet)
                Debug.Print("Titre = " & TxtRet)
                EnginClient.CtcGetFieldIdValStr(3, TxtRet)
                Debug.Print("Fonction = " & TxtRet)
                EnginClient.CtcGetFieldIdValStr(4, TxtRet)
                Debug.Print("Tel = " & TxtRet)
                EnginClient.CtcGetFieldIdValStr(5, TxtRet)
                Debug.Print("Portable = " & TxtRet)
                EnginClient.CtcGetFieldIdValStr(6, TxtRet)
                Debug.Print("Fax = " & TxtRet)
                EnginClient.CtcGetFieldIdValStr(7, TxtRet)
                Debug.Print("Telex = " & TxtRet)
                EnginClient.CtcGetFieldIdValStr(8, TxtRet)
                Debug.Print("Email = " & TxtRet)
                EnginClient.CtcGetFieldIdValStr(9, TxtRet)
                Debug.Print("URL = " & TxtRet)
                EnginClient.CtcGetFieldIdValStr(10, TxtRet)
                Debug.Print("Societe = " & TxtRet)
                EnginClient.CtcGetFieldIdValStr(11, TxtRet)
                Debug.Print("Observ = " & TxtRet)
                EnginClient.CtcGetFieldIdValStr(12, TxtRet)
                Debug.Print("Ordre = " & TxtRet)
            Next

            PieceTaxe = AtooNext.Sage50c.Application.Instance.CreateWgcEngLineCli

            Dim PieceTableEntete As WGestCom.WgcTablePieceHCli
            PieceTableEntete = AtooNext.Sage50c.Application.Instance.CielSoc.OpenTable(97004)

            ' Every piece header is listed, not only those of Code.
            For Each ligne As Object In PieceTableEntete
                Debug.Print("{0} - {1}", PieceTableEntete.fldClient, PieceTableEntete.fldNum)
            Next

        End If

        Cursor.Current = Cursors.Default
    End Sub

End Module
