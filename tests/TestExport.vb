Imports Npgsql
Imports USDBTransfer.Tables.USMYOB
Imports UnifiedMagento.Tables

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The export step with what RunFunction sets after its licence check, reaching its protected methods.
''' </summary>
Public Class TestExport
    Inherits clsExportCustomers

    ''' <summary>
    ''' An empty vendor country gives no fallback for a card whose country is unknown.
    ''' </summary>
    Public Sub New(Optional ByVal sVendorCountry As String = "")
        ' Linked cards get ids such as W0000002 from this header.
        ID_HEADER = "W"
        VENDOR_COUNTRY = sVendorCountry
        MAGENTO_STORE_ID = "1"
        MAGENTO_WEBSITE_ID = "1"
        MYOBDB = New USDBTransfer.Common.clsMYOBConnection
        MAGENTO_CONNECTION = New UnifiedMagento.clsMagentoConnection With {.ApiURL = "", .SessionID = ""}
    End Sub

    Public Function Sync(ByRef bolNoRecords As Boolean) As Boolean
        ' Assigning to the function name sets the result and lets the next line run; the window is
        ' never shown.
        Sync = SyncExistingNonMatchesByEmail(New USDBTransfer.ProgressWindow)
        ' Read only after the sync has set it.
        bolNoRecords = NoRecordsFound
    End Function

    Public Function Export(ByVal intCardRecordID As Integer) As Integer
        ' Cards of MYOB.Customers keyed by CardRecordID, which GetRecords joins with their
        ' Location 1 address.
        Dim card As New CustomerCard("MYOB.Customers", "CardRecordID", "Myob.Import_Customer_Cards") With {._ConnectedDatabase = MYOBDB}
        ' The id is an Integer, so the WHERE clause holds only digits. The tests expect
        ' AddCustomer to return 1 when the customer is kept and 0 when it is refused.
        Return AddCustomer(card.GetRecords(" WHERE CardRecordID = " & intCardRecordID, "", True), New ProgressBar, False)
    End Function
End Class

''' <summary>The MYOB cards and the web store that a test starts from.</summary>
Public Module Cards
    ''' <summary>
    ''' Reads and writes the same registry settings as the program, under HKEY_CURRENT_USER.
    ''' </summary>
    Public ReadOnly Settings As New USCommon.clsUSCommon(True)

    ''' <summary>Empties MYOB and the store.</summary>
    Public Sub Reset()
        ' A single statement empties both tables.
        Exec("TRUNCATE MYOB.Address, MYOB.Customers")
        ' A store id is its list's count plus one, so clearing the lists makes ids restart at 1 in
        ' every test.
        Customer.Kept.Clear()
        CustomerAddress.Kept.Clear()
    End Sub

    ''' <summary>
    ''' Each card is an individual, active unless sInactive says otherwise, named "Card" plus the id
    ''' with last name "Last" plus the id; its only address is Location 1, the one GetRecords joins.
    ''' </summary>
    Public Sub Add(ByVal intID As Integer, ByVal sIdentification As String, ByVal sEmail As String, Optional ByVal sCountry As String = "", Optional ByVal sInactive As String = "N")
        Exec("INSERT INTO MYOB.Customers (CardRecordID, CardIdentification, Name, LastName, FirstName, IsIndividual, IsInactive) VALUES ($1, $2, $3, $4, 'Ann', 'Y', $5)",
             intID, sIdentification, "Card " & intID, "Last" & intID, sInactive)
        Exec("INSERT INTO MYOB.Address (CardRecordID, Location, Email, Country) VALUES ($1, 1, $2, $3)", intID, sEmail, sCountry)
    End Sub

    ''' <summary>
    ''' The values fill the positional parameters $1, $2 and so on, in the order given.
    ''' </summary>
    Public Sub Exec(ByVal sSQL As String, ByVal ParamArray values As Object())
        Using conn As New NpgsqlConnection(New USDBTransfer.Common.clsMYOBConnection().ConnectionString), cmd As New NpgsqlCommand(sSQL, conn)
            conn.Open()
            For Each value As Object In values
                cmd.Parameters.Add(New NpgsqlParameter With {.Value = value})
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Function Read(ByVal intID As Integer) As DataRow
        Dim dtCard As New DataTable
        Using conn As New NpgsqlConnection(New USDBTransfer.Common.clsMYOBConnection().ConnectionString), cmd As New NpgsqlCommand("SELECT * FROM MYOB.Customers WHERE CardRecordID = $1", conn)
            conn.Open()
            cmd.Parameters.Add(New NpgsqlParameter With {.Value = intID})
            dtCard.Load(cmd.ExecuteReader())
        End Using
        ' Throws if no card has that id. PostgreSQL folds unquoted column names to lower case, and
        ' the DataRow lookup still finds "CardIdentification" because it falls back to a match
        ' without regard to case.
        Return dtCard.Rows(0)
    End Function
End Module
