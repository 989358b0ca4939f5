' Stand-in for the host program's UnifiedMagento library. The web store and its API can't be had:
' this store is kept in memory, and refuses what the store refuses.
Imports System.Globalization
Imports UnifiedShoppingCarts.Magento.V2.MGCustomer

Namespace UnifiedMagento

    ''' <summary>The store's API address and session, set by the host.</summary>
    Public Class clsMagentoConnection
        Public ApiURL As String
        Public SessionID As String
    End Class

End Namespace

Namespace UnifiedMagento.Tables

    Public Class Customer
        ''' <summary>The customers the store keeps, in the order they were created.</summary>
        Public Shared ReadOnly Kept As New List(Of Customer)

        Public customer_id As Integer
        Public email As String
        Public firstname As String
        Public lastname As String
        Public store_id As Integer
        Public website_id As Integer

        ''' <summary>Keeps the customer and returns its new id; an empty e-mail, or one the website holds, is refused.</summary>
        Public Shared Function Create(ByVal sApiURL As String, ByVal sSessionID As String, ByVal objCustomer As MGCustomerObject) As Integer
            If String.IsNullOrWhiteSpace(objCustomer.email) Then Throw New Exception("The customer email is required")
            If Kept.Exists(Function(c) c.website_id = objCustomer.website_id AndAlso String.Equals(c.email, objCustomer.email, StringComparison.OrdinalIgnoreCase)) Then
                Throw New Exception("A customer with the same email already exists in an associated website.")
            End If
            Kept.Add(New Customer With {.customer_id = Kept.Count + 1, .email = objCustomer.email, .firstname = objCustomer.firstname,
                                        .lastname = objCustomer.lastname, .store_id = objCustomer.store_id, .website_id = objCustomer.website_id})
            Return Kept.Count
        End Function

        Public Shared Function List(ByVal sApiURL As String, ByVal sSessionID As String, ByVal sFilters As String()) As Customer()
            Return Kept.ToArray()
        End Function
    End Class

    Public Class CustomerAddress
        ''' <summary>The addresses the store keeps, in the order they were created.</summary>
        Public Shared ReadOnly Kept As New List(Of CustomerAddress)

        Public customer_address_id As Integer
        Public customer_id As Integer
        Public company As String
        Public firstname As String
        Public lastname As String
        Public street As String
        Public city As String
        Public region As String
        Public postcode As String
        Public country_id As String
        Public telephone As String
        Public fax As String
        Public is_default_billing As Boolean
        Public is_default_shipping As Boolean

        ''' <summary>Keeps the address of a known customer and returns its new id.</summary>
        Public Shared Function Create(ByVal sApiURL As String, ByVal sSessionID As String, ByVal intCustomerID As Integer, ByVal objAddress As CustomerAddress) As Integer
            If Not Customer.Kept.Exists(Function(c) c.customer_id = intCustomerID) Then Throw New Exception("Customer not exists.")
            objAddress.customer_id = intCustomerID
            objAddress.customer_address_id = Kept.Count + 1
            Kept.Add(objAddress)
            Return objAddress.customer_address_id
        End Function
    End Class

    Public Class DirectoryCountry
        Public country_id As String
        Public name As String

        ''' <summary>The store's countries, each once, from the machine's region list.</summary>
        Public Shared Function List(ByVal sApiURL As String, ByVal sSessionID As String, ByVal sFilters As String()) As DirectoryCountry()
            Dim countries As New Dictionary(Of String, DirectoryCountry)
            For Each culture As CultureInfo In CultureInfo.GetCultures(CultureTypes.SpecificCultures)
                Dim region As New RegionInfo(culture.Name)
                If region.TwoLetterISORegionName.Length = 2 AndAlso Char.IsLetter(region.TwoLetterISORegionName(0)) AndAlso Not countries.ContainsKey(region.TwoLetterISORegionName) Then
                    countries.Add(region.TwoLetterISORegionName, New DirectoryCountry With {.country_id = region.TwoLetterISORegionName, .name = region.EnglishName})
                End If
            Next
            Return countries.Values.ToArray()
        End Function
    End Class

End Namespace
