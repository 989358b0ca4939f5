' Stand-in for the host program's UnifiedShoppingCarts library: the customer sent to the web store.
Namespace UnifiedShoppingCarts.Magento.V2.MGCustomer

    Public Class MGCustomerObject
        Public email As String
        Public firstname As String
        Public lastname As String
        Public store_id As Integer
        Public website_id As Integer
    End Class

End Namespace
