Imports UnifiedMagento.Tables

Public Class StoreTests

    ''' <summary>
    ''' Every test starts from empty cards and an empty store, with addresses exported and "Sir"
    ''' used for a missing first name.
    ''' </summary>
    Public Sub New()
        Cards.Reset()
        Cards.Settings.SetReg("ExportCustomers", "export_addresses", "True")
        Cards.Settings.SetReg("ExportCustomers", "first_name_placeholder", "Sir")
    End Sub

    <Fact>
    Public Sub AddCustomer_ExportsCardWithItsAddress()
        ' The country name is in lower case, yet the test below expects it to map to AU.
        Cards.Add(7, "C007", "acme@example.com", "australia")
        ' A company card with no first name: the placeholder fills in the first name, and the last
        ' name also serves as the company.
        Cards.Exec("UPDATE MYOB.Customers SET IsIndividual = 'N', FirstName = '', LastName = 'Acme Pty' WHERE CardRecordID = 7")
        Cards.Exec("UPDATE MYOB.Address SET StreetLine1 = '1 Main St', City = 'Perth', State = 'WA', Postcode = '6000', Phone1 = '555' WHERE CardRecordID = 7")
        Dim export As New TestExport
        export.MAGENTO_WEBSITE_ID = "base" ' RunFunction's default when the setting is unset

        Assert.Equal(1, export.Export(7))

        Dim kept As Customer = Customer.Kept.Single
        ' The website id was set to "base", yet the kept customer still gets website 1.
        Assert.Equal({"acme@example.com", "Sir", "Acme Pty", "1", "1"}, {kept.email, kept.firstname, kept.lastname, kept.store_id.ToString, kept.website_id.ToString})
        Dim address As CustomerAddress = CustomerAddress.Kept.Single
        Assert.Equal({"1", "Acme Pty", "Sir", "1 Main St", "Perth", "WA", "6000", "555", "AU"},
                     {address.customer_id.ToString, address.company, address.firstname, address.street, address.city, address.region, address.postcode, address.telephone, address.country_id})
        ' The one address becomes the default for both billing and shipping.
        Assert.True(address.is_default_billing And address.is_default_shipping)
    End Sub

    <Fact>
    Public Sub AddCustomer_CountryUnknown_FallsBackToVendorsElseRefused()
        Cards.Add(1, "C001", "ann@example.com", "Atlantis")
        Dim export As New TestExport

        ' The refused first attempt leaves no customer behind; otherwise the second export below
        ' would be refused for the same e-mail.
        Assert.Equal(0, export.Export(1))
        Assert.Contains("did not have a country set", export.LogErrors.ToString)

        ' When the card's country is unknown, the vendor's country, matched by name, is used
        ' instead.
        Assert.Equal(1, New TestExport("New Zealand").Export(1))
        Assert.Equal("NZ", CustomerAddress.Kept.Single.country_id)
    End Sub

    <Fact>
    Public Sub AddCustomer_StoreRefusesEmail_ReturnsZeroAndLogsCard()
        Cards.Add(1, "C001", "ann@example.com", "Australia")
        ' Differs only in case, and the store compares e-mails on one website without regard to
        ' case, so it refuses this card.
        Cards.Add(2, "C002", "ANN@example.com", "Australia")
        Dim export As New TestExport

        Assert.Equal(1, export.Export(1))
        Assert.Equal(0, export.Export(2))

        ' The log shows the card by its Name, "Card 2", with its record id in brackets.
        Assert.Contains("Unable to add customer Card 2 (2) - A customer with the same email already exists", export.LogErrors.ToString)
    End Sub

End Class
