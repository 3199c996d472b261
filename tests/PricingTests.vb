Imports AtooNext.Sage50c

''' <summary>The public functions of the program's modules.</summary>
Public Class PricingTests
    Inherits OnOpenCompany

    ''' <summary>getTarifArticle, with its two message boxes closed; they show the line's price and
    ''' discount rate.</summary>
    Private Shared Function Tarif(quantity As Double, Optional client As String = "", Optional grid As Integer = 0) As Double
        Dim price As Double
        ' Answered closes the two message boxes so the call does not block. The price is taken out
        ' through the lambda's closure.
        Answered(Sub() price = getTarifArticle("AR0001", quantity, client, grid))
        Return price
    End Function

    ''' <summary>
    ''' Changes a text field of AR0001 by id and saves it; the Save result is asserted. Each test
    ''' works on its own fresh copy, so these edits never reach another test.
    ''' </summary>
    Private Shared Sub SetAR0001(id As Integer, text As String)
        Dim article = Application.Instance.CreateWgcEngArticle
        article.Load("AR0001")
        article.SetFieldIdValStr(id, text)
        Assert.True(article.Save(Application.Instance.CielApp.CreateVerif()))
    End Sub

    <Fact>
    Public Sub GetTarifArticle_applies_a_coefficient_to_the_purchase_price_from_the_last_threshold_reached()
        Assert.Equal({"75", "5"}, Answered(Sub() getTarifArticle("AR0001", 1, "0002406", 1)))
        ' With grid 1, quantities 20 and 60 both give 56, so once the last threshold is reached,
        ' larger quantities change nothing. A quantity of 0.5 gives 75, the same as the call with
        ' no client and no grid.
        Assert.Equal(60, Tarif(1, grid:=1), 6)
        Assert.Equal(56, Tarif(20, grid:=1), 6)
        Assert.Equal(56, Tarif(60, grid:=1), 6)
        Assert.Equal(75, Tarif(0.5, grid:=1), 6)
        Assert.Equal(75, Tarif(20))
    End Sub

    <Fact>
    Public Sub GetTarifArticle_takes_the_client_grid_unless_one_is_passed()
        ' CL0001 with no grid passed gives 68. Passing grid 3 for the same client gives 76
        ' instead, and client "001" gives 75.
        Assert.Equal(68, Tarif(10, "CL0001"), 6)
        Assert.Equal(76, Tarif(10, "CL0001", 3), 6)
        Assert.Equal(75, Tarif(10, "001"))
    End Sub

    <Fact>
    Public Sub GetTarifArticle_takes_a_percentage_off_the_sale_price_and_takes_amounts_as_prices()
        SetAR0001(54, "% remise / Px. de vente HT")
        ' Rows are separated by "|" and columns by ";". A quantity of 20 reaches the row for 10,
        ' whose value is 20, and the expected result is 60.
        SetAR0001(53, "Quantité;Grille 1|1;10|10;20")
        Assert.Equal(60, Tarif(20, grid:=1), 6)
        SetAR0001(54, "Montant")
        ' Once field 54 reads "Montant", the row for 10 now holds 110 and is returned as the price
        ' itself.
        SetAR0001(53, "Quantité;Grille 1|1;120|10;110")
        Assert.Equal(110, Tarif(20, grid:=1), 6)
        SetAR0001(48, "Le prix de vente TTC")
        ' After field 48 is changed, the same row yields 110 / 1.2.
        Assert.Equal(110 / 1.2, Tarif(20, grid:=1), 6)
        SetAR0001(54, "Prix net")
        Assert.Equal(100, Tarif(1, grid:=1), 6)
    End Sub

    <Fact>
    Public Sub GetTarifArticleClient_reads_the_price_back_for_the_client()
        ' For quantity 2, RemiseHT 15 and RemiseTTC 18 agree with 10% of 2 × 75 and of 2 × 90.
        Dim tarif = getTarifArticleClient("AR0001", 2, "CL0001")
        Assert.Equal((75.0, 90.0, 10.0, 15.0, 18.0), (tarif.PUHT, tarif.PUTTC, tarif.TauxRemise, tarif.RemiseHT, tarif.RemiseTTC))
    End Sub

    <Fact>
    Public Sub DecodeUTF8_decodes_text_read_as_Windows_1252()
        Assert.Equal("é", DecodeUTF8("Ã©"))
    End Sub
End Class
