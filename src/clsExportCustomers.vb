' Exports active customer cards from the accounting database to the web store, and stamps each
' exported card with an identifier built from the store's customer number. RunFunction checks the
' licence and loads its settings from the registry. If matching by e-mail is on, it first runs
' SyncExistingNonMatchesByEmail to link cards to store customers that already share their e-mail.
' It then queries the remaining cards and passes each to AddCustomer, which creates the store
' customer and returns its id, or 0 on failure. Both queries skip cards whose identifier already
' starts with ID_HEADER, so the sync must run first to keep the cards it links out of the export.
Imports UnifiedTransfer
Imports System.Reflection
Imports USDBTransfer
Imports USDBTransfer.Common
Imports UnifiedMagento
Imports UnifiedMagento.Tables
Imports UnifiedShoppingCarts
Imports UnifiedShoppingCarts.Magento
Imports USDBTransfer.Tables.USMYOB
Imports USDBTransfer.Tables
Imports System.Windows.Forms


Public Class clsExportCustomers
    Inherits clsUSTransfer

    ''' <summary>
    ''' Set to True by SyncExistingNonMatchesByEmail when its card query is empty. RunFunction
    ''' resets it before the sync and reads it afterwards.
    ''' </summary>
    Protected NoRecordsFound As Boolean = False
    Public MAGENTO_STORE_ID As String
    Public MAGENTO_WEBSITE_ID As String
    Public MAGENTO_VERSION As String
    ''' <summary>
    ''' Uppercased prefix from the registry, default "W". It starts every identifier written back to
    ''' a card, and both card queries use its first character to exclude cards already linked.
    ''' </summary>
    Protected ID_HEADER As String
    Protected VENDOR_COUNTRY As String
    ''' <summary>
    ''' Filled on the first AddCustomer call and kept for the life of the instance. Each key is an
    ''' uppercase country name and its value is the store's country id. The default
    ''' NameValueCollection compares keys without case, so raw card values still find their entry.
    ''' </summary>
    Protected nvcCountryList As System.Collections.Specialized.NameValueCollection
    Protected UnicartExtension As New clsUnicartExtension
    ''' <summary>
    ''' Hardware id obtained at the start of RunFunction and passed to the licence check for the
    ''' "exportcustomers" extension.
    ''' </summary>
    Public sHardwareID As String = ""

    Public Sub New()
        MyBase.New()
        Me._Description = "Export existing customers to Magento"
    End Sub

    Public Overrides Function RunFunction(ByRef pwProgressWindow As USDBTransfer.ProgressWindow,
                                           ByRef FormProgressBar As System.Windows.Forms.ProgressBar,
                                           ByRef lblStatusLabel As System.Windows.Forms.ToolStripStatusLabel) As UnifiedTransfer.TransferStatus
        Try
            sHardwareID = Me.UnicartExtension.getHardwareID()
            ' Expired, invalid and wrong-version licences log a critical error and stop before any
            ' data is touched. A trial licence only logs a notice, and any status not listed here
            ' falls through and runs the export.
            Select Case Me.UnicartExtension.ValidateLicence(sHardwareID, "exportcustomers")
                Case clsUnicartExtension.LicenceStatus.TrialExpired, clsUnicartExtension.LicenceStatus.LicenceExpired
                    Me._LogErrors.AddGenericError(Nothing, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, USDBTransfer.ErrorSeverity.Critical, "Sorry, your licences to to run this extension (ExportCustomers) as expired or is not valid." & vbCrLf &
                        "Please contact Contoso Software (support@contoso.example) for assistance", "")
                    Return TransferStatus.Errors
                Case clsUnicartExtension.LicenceStatus.InvalidLicence
                    Me._LogErrors.AddGenericError(Nothing, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, USDBTransfer.ErrorSeverity.Critical, "Sorry, couldn't load the extension (ExportCustomers), contact the Contoso Servers for validation, please try again later." & vbCrLf &
                        "Please contact Contoso Software (support@contoso.example) for assisstance.", "")
                    Return TransferStatus.Errors
                Case clsUnicartExtension.LicenceStatus.InvalidVersion
                    Me._LogErrors.AddGenericError(Nothing, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, USDBTransfer.ErrorSeverity.Critical, "Sorry, your licence is not valid for this version of the extension (ExportCustomers)." & vbCrLf &
                        "Please contact Contoso Software (support@contoso.example) for assistance.", "")
                    Return TransferStatus.Errors
                Case clsUnicartExtension.LicenceStatus.TrialLicence
                    Me._LogErrors.AddGenericError(Nothing, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, USDBTransfer.ErrorSeverity.Critical, "Running extension (ExportCustomers) as a trial." & vbCrLf &
                        "For a full version please contact Contoso Software (support@contoso.example)", "")
            End Select
            Dim sync_multiple_card_matches As Boolean
            Dim tid_field_number As Integer

            Me.NoRecordsFound = False
            Me.MAGENTO_WEBSITE_ID = clCommon.GetReg(sProfile & "Cart", "mg_website_id", "base")

            ' Strips "1." from the stored version, so the default "1.6" becomes "6". It also
            ' removes "1." anywhere else in the text, so "1.10" becomes "10".
            Me.MAGENTO_VERSION = clCommon.GetReg(sProfile & "Cart", "magento_version", "1.6").ToString.Replace("1.", "")
            Me.MAGENTO_STORE_ID = clCommon.GetReg(sProfile & "Cart", "mg_store_id", "1")
            Me.VENDOR_COUNTRY = clCommon.GetReg(sProfile & "General", "vendor_country", "")
            Me.ID_HEADER = UCase(clCommon.GetReg(sProfile & "MYOB", "id_header", "W"))
            ' Selects which numbered custom field receives a card's previous identifier. For
            ' example, 2 sets CustomField2 through CallByName further down.
            tid_field_number = CType(clCommon.GetReg("EXPORTCUSTOMERS", "custom_text_box", 1), Integer)
            ' The "match_by_email" setting decides whether existing store customers are linked by
            ' e-mail before new ones are created.
            sync_multiple_card_matches = CType(clCommon.GetReg("ExportCustomers", "match_by_email", False.ToString()), Boolean)

            Dim bolSucceeded As Boolean = True
            Dim MYOBConn As New USDBTransfer.Common.clsMYOBConnection
            Dim rstRecordset As ADODB.Recordset

            Dim SucceededCount As Integer = 0
            Dim FailedCount As Integer = 0
            Dim NewID As Integer = 0

            ' Any failure in the sync aborts the run before new customers are created. An empty
            ' card list ends the run with NoRecordsFound.
            If sync_multiple_card_matches = True Then
                Me.NoRecordsFound = False
                bolSucceeded = Me.SyncExistingNonMatchesByEmail(pwProgressWindow)
                If bolSucceeded = False Then
                    Return TransferStatus.Errors
                End If

                If Me.NoRecordsFound = True Then
                    Return TransferStatus.NoRecordsFound
                End If
            End If

            Dim MYOBCustomerCard As New USDBTransfer.Tables.USMYOB.CustomerCard("MYOB.Customers", "CardRecordID", "Myob.Import_Customer_Cards")
            MYOBCustomerCard._ConnectedDatabase = Me.MYOBDB
            pwProgressWindow.ProcessTask.Text = "Getting list of non website customers from MYOB...please wait"
            Application.DoEvents()
            ' Selects active cards that have an e-mail and whose identifier does not start with
            ' the header's character. Single quotes in the header are doubled so they stay inside
            ' the SQL literal. Cards linked by the sync now start with ID_HEADER, so they are left
            ' out here.
            rstRecordset = MYOBCustomerCard.GetRecords(" WHERE LEFT(CardIdentification,1) <> '" & Replace(Me.ID_HEADER, "'", "''") & "' AND IsInactive = 'N' AND Address.Email <> '' ", "", True)

            pwProgressWindow.ProcessTaskProgressBar.Value = 0
            ' The bar's maximum is the number of cards returned, so the status text reads "n of
            ' total" as the loop advances.
            pwProgressWindow.ProcessTaskProgressBar.Maximum = rstRecordset.RecordCount
            pwProgressWindow.ProcessTask.Text = "Adding MYOB customers to the website... (" & pwProgressWindow.ProcessTaskProgressBar.Value & " of " & pwProgressWindow.ProcessTaskProgressBar.Maximum & ")"
            Application.DoEvents()

            ' Cancellation is checked before each card. Cancelling returns Errors, and customers
            ' already created stay in the store.
            Do While rstRecordset.EOF = False
                If Me._IsCancelled = True Then
                    Return TransferStatus.Errors
                End If

                ' AddCustomer returns 0 for any failure, so any value of 0 or below counts the
                ' card as failed and leaves it unchanged.
                NewID = Me.AddCustomer(rstRecordset, pwProgressWindow.ProcessTaskProgressBar, Me._IsCancelled) 'if negative then fail, postive add success
                If NewID <= 0 Then
                    bolSucceeded = False
                    FailedCount += 1 'increment the number of failed records
                Else
                    With MYOBCustomerCard
                        ' The same card object is reused for every record. Setting RecordID
                        ' selects which card the following Store call updates.
                        .RecordID = rstRecordset.Fields("CardRecordID").Value.ToString
                        ' Pads the store id to seven digits after the header. With header "W" and
                        ' id 42, the card identifier becomes "W0000042".
                        .CardID = Me.ID_HEADER & Right("0000000" & NewID, 7)

                        ' Cards whose identifier is "*None" have no previous id worth keeping, so
                        ' they skip the custom-field copy and are stored by the Store call after
                        ' this block.
                        If rstRecordset.Fields("CardIdentification").Value.ToString <> "*None" Then
                            ' CallByName throws if no CustomField property exists for the
                            ' configured number. That is caught below and the card is counted as
                            ' failed.
                            Try
                                'keep the existing card identification in the chosen custom text field
                                CallByName(MYOBCustomerCard, "CustomField" & tid_field_number, CallType.Set, rstRecordset.Fields("CardIdentification").Value.ToString)
                                If MYOBCustomerCard.Store(True, "", False) = False Then
                                    Me._LogErrors.AddGenericError(Nothing, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, USDBTransfer.ErrorSeverity.Minor, "Customer " & rstRecordset.Fields("Name").Value.ToString & " was added, but I wasn't able to update the Card Identifier in MYOB", "")
                                    bolSucceeded = False
                                    FailedCount += 1 'increment the number of failed records
                                Else
                                    SucceededCount += 1 'increment the number of successful records
                                End If
                                ' The Store inside this block has already saved the card and
                                ' counted it, so the jump skips the second Store below.
                                GoTo Continue_Line 'avoid double counting of the succeed/fail counter
                            Catch ex As Exception
                                Me._LogErrors.AddGenericError(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, USDBTransfer.ErrorSeverity.Minor, .RecordID & ", " & rstRecordset.Fields("CardIdentification").Value.ToString & ": Unable to save the existing id to the custom text field", "")
                                bolSucceeded = False
                                FailedCount += 1 'increment the number of failed records
                                GoTo Continue_Line 'avoid double counting of the succeed/fail counter
                            End Try
                        End If

                        ' Saves the new identifier for cards that had "*None", which did not go
                        ' through the custom-field branch above.
                        If .Store(True, "", False) = False Then
                            Me._LogErrors.AddGenericError(Nothing, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, USDBTransfer.ErrorSeverity.Minor, "Customer " & rstRecordset.Fields("Name").Value.ToString & " was matched, but I wasn't able to update the Card Identifier in MYOB", "")
                            bolSucceeded = False
                            FailedCount += 1 'increment the number of failed records
                        Else
                            SucceededCount += 1 'increment the number of successful records
                        End If
Continue_Line:
                    End With
                End If

                ' Increment stops at Maximum, so it cannot push Value past the card count.
                pwProgressWindow.ProcessTaskProgressBar.Increment(1)
                pwProgressWindow.ProcessTask.Text = "Adding MYOB customers to the website... (" & pwProgressWindow.ProcessTaskProgressBar.Value & " of " & pwProgressWindow.ProcessTaskProgressBar.Maximum & "), Succeeded: " & SucceededCount & ", Failed: " & FailedCount
                Application.DoEvents()
                rstRecordset.MoveNext()
            Loop

            pwProgressWindow.ProcessTask.Text = "Adding MYOB customers to the website...done, Succeeded: " & SucceededCount & ", Failed: " & FailedCount
            Application.DoEvents()

            Return bolSucceeded
        Catch ex As Exception
            Me._LogErrors.AddGenericError(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, USDBTransfer.ErrorSeverity.Critical, "Unhandled Error", "")
            Return TransferStatus.Errors
        End Try
    End Function

    ''' <summary>
    ''' Creates one store customer from the current recordset row and, if the "export_addresses"
    ''' setting is on, a default billing and shipping address. It returns the new customer id, or 0
    ''' when the e-mail or country is missing, the store rejects the customer, or anything throws.
    ''' </summary>
    Protected Function AddCustomer(ByVal rstRecordset As ADODB.Recordset,
                                   ByRef ProgressBar1 As System.Windows.Forms.ProgressBar,
                                   ByRef bolCancelReference As Boolean) As Integer
        Try
            Dim objCustomer As New UnifiedShoppingCarts.Magento.V2.MGCustomer.MGCustomerObject
            Dim objCustomerAddress As New UnifiedMagento.Tables.CustomerAddress
            Dim bExportAddress As Boolean
            Dim bSubscribeProspects As Boolean
            Dim sFirstNamePlaceholder As String

            ' These settings are read from the registry again for every card.
            bExportAddress = CType(clCommon.GetReg("ExportCustomers", "export_addresses", False.ToString()), Boolean)
            bSubscribeProspects = CType(clCommon.GetReg("ExportCustomers", "subscribe_to_list", False.ToString()), Boolean)
            sFirstNamePlaceholder = clCommon.GetReg("ExportCustomers", "first_name_placeholder", "n/a")

            ' A blank placeholder setting falls back to "n/a", so the store never gets an empty
            ' first name.
            If sFirstNamePlaceholder.Trim = "" Then sFirstNamePlaceholder = "n/a"
            ' The query already filters out empty e-mails, but an address made only of spaces
            ' passes it and is rejected here.
            If rstRecordset.Fields("Email").Value.ToString.Trim.Length = 0 Then
                Me._LogErrors.AddGenericError(Nothing, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, USDBTransfer.ErrorSeverity.Minor, "Sorry, the customer " & rstRecordset.Fields("Name").Value.ToString & "(" & rstRecordset.Fields("CardRecordID").Value.ToString & ") did not have an email address set", "")
                Return 0
            End If

            Dim strCountryID As String = ""

            'Check if the country list array is set up, if not add it
            If Me.nvcCountryList Is Nothing Then
                ' The country list is fetched from the store API only once per instance and reused
                ' for every later card.
                Me.nvcCountryList = New System.Collections.Specialized.NameValueCollection
                Dim objCountry As UnifiedMagento.Tables.DirectoryCountry
                For Each objCountry In UnifiedMagento.Tables.DirectoryCountry.List(Me.MAGENTO_CONNECTION.ApiURL, Me.MAGENTO_CONNECTION.SessionID, New String() {})
                    Me.nvcCountryList.Add(objCountry.name.ToUpper, objCountry.country_id.ToString())
                Next
            End If

            If rstRecordset.Fields("Country").Value.ToString.Trim.Length > 0 Then
                ' The card's country name is looked up by name. A name that is not in the list
                ' returns Nothing.
                strCountryID = Me.nvcCountryList(rstRecordset.Fields("Country").Value.ToString)
            End If

            'If the country code is empty use the default vendor country id
            If strCountryID = "" Then
                ' Falls back to the configured vendor country when the card has no country or its
                ' name was not found.
                strCountryID = Me.nvcCountryList(Me.VENDOR_COUNTRY)
            End If

            ' Nothing compares equal to "" in VB string comparison, so a failed lookup also ends
            ' up here. The card is logged and 0 is returned.
            If strCountryID = "" Then
                Me._LogErrors.AddGenericError(Nothing, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, USDBTransfer.ErrorSeverity.Minor, "Sorry, the customer " & rstRecordset.Fields("Name").Value.ToString & "(" & rstRecordset.Fields("CardRecordID").Value.ToString & ") did not have a country set, and I was unable to find the vendor's country (" & VENDOR_COUNTRY & ") either", "")
                Return 0
            End If

            With objCustomer
                .email = rstRecordset.Fields("Email").Value.ToString()
                ' The store needs a first name, so an empty one is replaced by the placeholder on
                ' the line below.
                .firstname = rstRecordset.Fields("FirstName").Value.ToString()

                'if the first name is empty put a placeholder name in (cant be empty)
                If .firstname.Trim.Length = 0 Then .firstname = sFirstNamePlaceholder

                .lastname = rstRecordset.Fields("LastName").Value.ToString()
                ' An id that is not numeric, such as the website default "base", becomes 1.
                .store_id = 1
                ' For example, a store id of "2" gives 2, while a non-numeric value keeps 1.
                If IsNumeric(MAGENTO_STORE_ID) Then .store_id = CInt(MAGENTO_STORE_ID)
                .website_id = 1
                If IsNumeric(MAGENTO_WEBSITE_ID) Then .website_id = CInt(MAGENTO_WEBSITE_ID)
            End With

            ' Create returns the new store customer id. Any value of 0 or below is treated as a
            ' rejected customer.
            Dim intCustID As Integer = UnifiedMagento.Tables.Customer.Create(Me.MAGENTO_CONNECTION.ApiURL, Me.MAGENTO_CONNECTION.SessionID, objCustomer)
            If intCustID > 0 Then
                Try
                    If bExportAddress = True Then

                        With objCustomerAddress
                            ' For cards that are not individuals, the LastName field is copied
                            ' into the address's company.
                            If rstRecordset.Fields("IsIndividual").Value = "N" Then
                                .company = rstRecordset.Fields("LastName").Value.ToString()
                            End If
                            .lastname = objCustomer.lastname
                            .firstname = objCustomer.firstname
                            ' Fallbacks for an empty first name on the address: the card's contact
                            ' name first, then "N/A".
                            If .firstname.Length = 0 Then .firstname = rstRecordset.Fields("ContactName").Value.ToString
                            If .firstname.Length = 0 Then .firstname = "N/A"
                            .street = rstRecordset.Fields("StreetLine1").Value.ToString()
                            .city = rstRecordset.Fields("City").Value.ToString()
                            .postcode = rstRecordset.Fields("Postcode").Value.ToString()
                            .telephone = rstRecordset.Fields("Phone1").Value.ToString()
                            .fax = rstRecordset.Fields("Fax").Value.ToString()
                            .region = rstRecordset.Fields("State").Value.ToString()
                            .country_id = strCountryID
                            .is_default_billing = True
                            .is_default_shipping = True
                        End With
                        ' The customer id is returned whether or not the address is created, so a
                        ' failed address never marks the card as failed. The card still receives
                        ' its new identifier.
                        Dim intCustAddressID As Integer = UnifiedMagento.Tables.CustomerAddress.Create(Me.MAGENTO_CONNECTION.ApiURL, Me.MAGENTO_CONNECTION.SessionID, intCustID, objCustomerAddress)
                        If intCustAddressID > 0 Then
                            Return intCustID
                        Else
                            Return intCustID
                        End If
                    Else
                        Return intCustID
                    End If
                Catch ex As Exception
                    ' An exception while adding the address is only appended to the log. The
                    ' customer already exists, so its id is still returned.
                    Me._LogErrors &= "Customer was added, but I was unable to add the address details for customer " & rstRecordset.Fields("Name").Value & " (" & rstRecordset.Fields("CardRecordID").Value & ")" & " - " & ex.Message & vbCrLf
                    Return intCustID
                End Try
            Else
                Me._LogErrors &= "Unable to add customer " & rstRecordset.Fields("Name").Value & " (" & rstRecordset.Fields("CardRecordID").Value & ")" & " - No error returned" & vbCrLf
                Return 0
            End If
            Return 0
        Catch ex As Exception
            ' Any failure before or during customer creation returns 0, so RunFunction counts the
            ' card as failed.
            Me._LogErrors &= "Unable to add customer " & rstRecordset.Fields("Name").Value & " (" & rstRecordset.Fields("CardRecordID").Value & ")" & " - " & ex.Message & vbCrLf
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Links unexported cards to store customers that already use the same e-mail by writing the
    ''' store customer id into the card identifier, without creating anything in the store. It
    ''' returns False if any card fails, but it still processes all remaining cards. It returns True
    ''' with NoRecordsFound set when there are no candidate cards.
    ''' </summary>
    Protected Function SyncExistingNonMatchesByEmail(ByRef pwProgressWindow As USDBTransfer.ProgressWindow) As Boolean
        Try
            Dim GoodToSync As Boolean = True
            Dim rstRecordset As ADODB.Recordset
            Dim MyCustomerCard As New USDBTransfer.Tables.USMYOB.CustomerCard("MYOB.Customers", "CardRecordID", "Myob.Import_Customer_Cards")
            Dim SucceededCount As Integer = 0
            Dim FailedCount As Integer = 0
            Dim SkippedCount As Integer = 0 'added to prevent the counts adding up to > than the total (skipped matched)
            Dim tid_field_number As Integer = CType(clCommon.GetReg("EXPORTCUSTOMERS", "custom_text_box", 1), Integer)

            MyCustomerCard._ConnectedDatabase = Me.MYOBDB
            pwProgressWindow.ProcessTask.Text = "Sync Existing Customers - Building list of Magento customers... "
            Application.DoEvents()
            Dim mgCustomer As UnifiedMagento.Tables.Customer
            ' Every store customer is fetched in one list call and searched in memory for each
            ' card.
            Dim mgCustomers() As UnifiedMagento.Tables.Customer = UnifiedMagento.Tables.Customer.List(Me.MAGENTO_CONNECTION.ApiURL, Me.MAGENTO_CONNECTION.SessionID, New String() {})

            pwProgressWindow.ProcessTask.Text = "Sync Existing Customers - Building list of MYOB customers... "
            Application.DoEvents()
            rstRecordset = MyCustomerCard.GetRecords(" WHERE LEFT(CardIdentification, 1) <> '" & Replace(Me.ID_HEADER, "'", "''") & "' AND IsInactive = 'N' AND Address.Email <> '' ", "", True)
            pwProgressWindow.ProcessTaskProgressBar.Value = 0
            pwProgressWindow.ProcessTaskProgressBar.Maximum = rstRecordset.RecordCount

            pwProgressWindow.ProcessTask.Text = "Sync Existing Customers - Building list of MYOB customers... "
            Application.DoEvents()
            ' An empty card list is not an error. The flag tells RunFunction to stop with
            ' NoRecordsFound.
            If rstRecordset.EOF = True Then
                Me.NoRecordsFound = True
                Return True
            End If

            Dim duplicated_emails As String = ";"
            Dim duplicate_rst As ADODB.Recordset
            ' Counts rows per e-mail across the whole address table, not only across the candidate
            ' cards selected above.
            duplicate_rst = Me.MYOBDB.GetRecordset("SELECT Email, COUNT(*) AS AddressCount FROM MYOB.Address WHERE Email <> '' GROUP BY Email", "")
            Do While duplicate_rst.EOF = False
                If Val(duplicate_rst.Fields("AddressCount").Value) > 1 Then
                    duplicated_emails = duplicated_emails & duplicate_rst.Fields("Email").Value.ToString & ";"
                End If
                duplicate_rst.MoveNext()
            Loop


            Do While rstRecordset.EOF = False
                ' Compared without case with each whole entry of the list. A card whose
                ' e-mail is found there is counted as failed and is never matched, because
                ' the right card cannot be chosen.
                If InStr(duplicated_emails, ";" & rstRecordset.Fields("Email").Value.ToString & ";", CompareMethod.Text) <> 0 Then
                    FailedCount += 1
                    Me._LogErrors.AddGenericError(Nothing, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, USDBTransfer.ErrorSeverity.Minor, "Can't sync Customer " & rstRecordset.Fields("Name").Value.ToString & ":" & rstRecordset.Fields("CardRecordId").Value.ToString & ", there are more than one cards in MYOB using this email address (" & rstRecordset.Fields("Email").Value.ToString & ") so I couldn't match it.", "")
                    GoodToSync = False
                Else
                    ' Each card is compared with every store customer in turn, so the cost grows
                    ' with cards times store customers.
                    For Each mgCustomer In mgCustomers
                        ' Compares the store e-mail with the card's e-mail, ignoring case
                        ' and surrounding spaces. The first store customer found wins.
                        If rstRecordset.Fields("email").Value.ToString.ToUpper.Trim = mgCustomer.email.Trim.ToUpper Then
                            With MyCustomerCard
                                ' Selects the card to update. For a store customer_id of 17 and
                                ' header "W", the identifier becomes "W0000017".
                                .RecordID = rstRecordset.Fields("CardRecordID").Value.ToString
                                'store the magento customer number in the card identifier
                                .CardID = Me.ID_HEADER & Right("0000000" & mgCustomer.customer_id, 7)

                                If rstRecordset.Fields("CardIdentification").Value.ToString <> "*None" Then
                                    Try
                                        'keep the existing card identification in the chosen custom text field
                                        CallByName(MyCustomerCard, "CustomField" & tid_field_number, CallType.Set, rstRecordset.Fields("CardIdentification").Value.ToString)
                                        If MyCustomerCard.Store(True, "", False) = False Then
                                            Me._LogErrors.AddGenericError(Nothing, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, USDBTransfer.ErrorSeverity.Minor, "Customer " & rstRecordset.Fields("Name").Value.ToString & " was matched, but I wasn't able to update the Card Identifier in MYOB", "")
                                            GoodToSync = False
                                            FailedCount += 1 'increment the number of failed records
                                        Else
                                            SucceededCount += 1 'increment the number of successful records
                                        End If
                                        ' The card has already been stored and counted inside this
                                        ' block, so the jump avoids a second Store and a second
                                        ' count.
                                        GoTo Next_Record

                                    Catch ex As Exception
                                        Me._LogErrors.AddGenericError(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, USDBTransfer.ErrorSeverity.Minor, .RecordID & ", " & rstRecordset.Fields("CardIdentification").Value.ToString & ": Unable to save the existing id to the custom text field", "")
                                        GoodToSync = False
                                        FailedCount += 1
                                        GoTo Next_Record 'avoid double counting of the succeed/fail counter
                                    End Try


                                End If

                                ' Reached only for cards whose identifier is "*None", which keep
                                ' no previous id.
                                If MyCustomerCard.Store(True, "", False) = False Then
                                    Me._LogErrors.AddGenericError(Nothing, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, USDBTransfer.ErrorSeverity.Minor, "Customer " & rstRecordset.Fields("Name").Value.ToString & " was matched, but I wasn't able to update the Card Identifier in MYOB", "")
                                    GoodToSync = False
                                    FailedCount += 1 'increment the number of failed records
                                Else
                                    SucceededCount += 1 'increment the number of successful records
                                End If
Next_Record:
                            End With

                            Exit For
                        Else
                            ' Counted once for each store customer that does not match before a
                            ' match is found, not once per card. For example, a card matched by
                            ' the third store customer adds 2.
                            SkippedCount += 1 ' increment the number skipped because of no match
                        End If
                    Next
                End If

                ' The guard keeps Value within the bar's range, because setting it above Maximum
                ' would throw.
                If pwProgressWindow.ProcessTaskProgressBar.Value < pwProgressWindow.ProcessTaskProgressBar.Maximum Then
                    pwProgressWindow.ProcessTaskProgressBar.Value += 1
                End If
                pwProgressWindow.ProcessTask.Text = "Sync Existing Customers - Syncing Customers... Succeeded: " & SucceededCount & ", Skipped: " & SkippedCount & ", Failed: " & FailedCount
                Application.DoEvents()

                rstRecordset.MoveNext()
            Loop

            pwProgressWindow.ProcessTask.Text = "Sync Existing Customers - Syncing Customers...done"
            Application.DoEvents()

            ' False if any card was a duplicate or failed to save, even though the other cards
            ' were still updated.
            Return GoodToSync
        Catch ex As Exception
            Me._LogErrors.AddGenericError(ex, Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, USDBTransfer.ErrorSeverity.Minor, "Unhandled Error", "")
            Return False
        End Try
    End Function

    Protected Function MatchExistingCustomerRecords() As Boolean
        Try
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
