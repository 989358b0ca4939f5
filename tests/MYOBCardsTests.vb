''' <summary>
''' Checks TestExport.Sync, which links MYOB cards to web-store customers that share their e-mail,
''' against the PostgreSQL cards and the in-memory store. The constructor empties both and sets
''' custom_text_box to 2, and the first test expects that field to hold a card's old id. Store
''' customers are created before the cards, so their ids count from 1 in creation order. A linked
''' card's new id is "W" plus that customer id padded to seven digits.
''' </summary>
Public Class MYOBCardsTests

    Public Sub New()
        Cards.Reset()
        Cards.Settings.SetReg("ExportCustomers", "custom_text_box", "2")
    End Sub

    <Fact>
    Public Sub Sync_LinksUnlinkedCardsByEmail_KeepingTheOldId()
        UnifiedMagento.Tables.Customer.Create("", "", New UnifiedShoppingCarts.Magento.V2.MGCustomer.MGCustomerObject With {.email = "ann@example.com", .website_id = 1})
        UnifiedMagento.Tables.Customer.Create("", "", New UnifiedShoppingCarts.Magento.V2.MGCustomer.MGCustomerObject With {.email = "bob@example.com", .website_id = 1})
        ' Matches the second store customer despite the upper-case letters, so the card becomes
        ' W0000002 and C001 moves to CustomField2.
        Cards.Add(1, "C001", "BOB@example.com")
        Cards.Add(2, "*None", "ann@example.com")
        ' Already begins with the W header, so the card is left as it is.
        Cards.Add(3, "W0000009", "carl@example.com")
        Cards.Add(4, "C004", "dora@example.com")
        ' This address contains the first customer's address but is not equal to it, so the card
        ' keeps C005.
        Cards.Add(5, "C005", "joann@example.com")
        Dim bolNoRecords As Boolean

        Assert.True(New TestExport().Sync(bolNoRecords))

        Assert.False(bolNoRecords)
        Assert.Equal("W0000002", Cards.Read(1)("CardIdentification"))
        Assert.Equal("C001", Cards.Read(1)("CustomField2"))
        Assert.Equal("W0000001", Cards.Read(2)("CardIdentification"))
        Assert.Equal("", Cards.Read(2)("CustomField2"))
        Assert.Equal("W0000009", Cards.Read(3)("CardIdentification"))
        Assert.Equal("C004", Cards.Read(4)("CardIdentification"))
        Assert.Equal("C005", Cards.Read(5)("CardIdentification"))
    End Sub

    <Fact>
    Public Sub Sync_EmailOnTwoAddresses_IsNotLinkedAndFails()
        UnifiedMagento.Tables.Customer.Create("", "", New UnifiedShoppingCarts.Magento.V2.MGCustomer.MGCustomerObject With {.email = "ann@example.com", .website_id = 1})
        Cards.Add(1, "C001", "ann@example.com")
        ' The second card is inactive but still shares the e-mail, so neither card is linked.
        Cards.Add(2, "C002", "ann@example.com", sInactive:="Y")
        UnifiedMagento.Tables.Customer.Create("", "", New UnifiedShoppingCarts.Magento.V2.MGCustomer.MGCustomerObject With {.email = "n@example.com", .website_id = 1})
        Cards.Add(3, "C003", "n@example.com")
        Dim export As New TestExport

        ' A literal passed ByRef, so the no-records flag is discarded here.
        Assert.False(export.Sync(False))

        Assert.Equal("C001", Cards.Read(1)("CardIdentification"))
        ' The card of the second store customer is still linked, so one failed e-mail doesn't stop
        ' the run.
        Assert.Equal("W0000002", Cards.Read(3)("CardIdentification"))
        Assert.Contains("more than one cards in MYOB using this email address (ann@example.com)", export.LogErrors.ToString)
    End Sub

    <Fact>
    Public Sub Sync_NoUnlinkedCard_SetsNoRecordsFound()
        Cards.Add(1, "W0000001", "ann@example.com")
        Dim bolNoRecords As Boolean

        Assert.True(New TestExport().Sync(bolNoRecords))

        ' Every card already carries the header, so Sync succeeds with nothing to do and raises
        ' the flag.
        Assert.True(bolNoRecords)
    End Sub

End Class
