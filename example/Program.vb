' The host program's part: `run` runs the export step, `options` shows its options screen.
Imports System.Windows.Forms
Imports ExportCustomers

Public Module Program
    ''' <summary>The settings whose controls on the options screen bear their names, with their defaults.</summary>
    Private ReadOnly SETTINGS As New Dictionary(Of String, String) From {
        {"match_by_email", "False"}, {"custom_text_box", "1"}, {"export_addresses", "False"},
        {"subscribe_to_list", "False"}, {"first_name_placeholder", "n/a"}}
    Private ReadOnly clCommon As New USCommon.clsUSCommon(True)

    ''' <summary>
    ''' Returns the process exit code: 0 after either command, and 2 for an unknown word or for no
    ''' arguments, which the If turns into "" so that Case Else catches it.
    ''' </summary>
    Function Main(ByVal args As String()) As Integer
        ' Like the host, reports what the plug-in's screen throws and carries on.
        AddHandler Application.ThreadException, Sub(sender, e) MessageBox.Show(e.Exception.Message, "ExportCustomers")
        Select Case If(args.Length > 0, args(0), "")
            Case "run"
                Dim transfer As New clsExportCustomers
                transfer.MYOBDB = New USDBTransfer.Common.clsMYOBConnection
                ' The session is left empty; the in-memory store's Create and List take the
                ' address and the session but never read them.
                transfer.MAGENTO_CONNECTION = New UnifiedMagento.clsMagentoConnection With {.ApiURL = "http://localhost/api/v2_soap", .SessionID = ""}
                Dim window As New USDBTransfer.ProgressWindow
                window.Show()
                ' Hands over the window's own progress bar and a status label that sits on no
                ' form; the status prints as its enum name, such as "Errors".
                Dim status As UnifiedTransfer.TransferStatus = transfer.RunFunction(window, window.ProcessTaskProgressBar, New ToolStripStatusLabel)
                window.Close()
                Console.WriteLine(transfer.Description & ": " & status.ToString)
                ' Prints the log's entries one per line, in the order they were added.
                Console.WriteLine(transfer.LogErrors.ToString)
                Return 0
            Case "options"
                Dim form As New frmOptions
                form.LoadLicenceDetails()
                LoadOptions(form)
                form.ShowDialog()
                ' Runs whatever result ShowDialog returns, so the values on screen are always
                ' saved.
                SaveOptions(form)
                Return 0
            Case Else
                Console.WriteLine("usage: Example.exe run|options")
                Return 2
        End Select
    End Function

    ''' <summary>
    ''' Each key must name a control somewhere on the form, nested ones included; otherwise Find
    ''' returns an empty array and indexing it throws.
    ''' </summary>
    Public Sub LoadOptions(ByVal form As Form)
        For Each setting As KeyValuePair(Of String, String) In SETTINGS
            Dim ctl As Control = form.Controls.Find(setting.Key, True)(0)
            ' Unset values fall back to the defaults in SETTINGS, so a fresh machine shows
            ' match_by_email unchecked and first_name_placeholder as "n/a".
            Dim sValue As String = clCommon.GetReg("ExportCustomers", setting.Key, setting.Value)
            If TypeOf ctl Is CheckBox Then
                ' Expects the "True" or "False" text that SaveOptions writes.
                CType(ctl, CheckBox).Checked = CBool(sValue)
            Else
                ctl.Text = sValue
            End If
        Next
    End Sub

    Public Sub SaveOptions(ByVal form As Form)
        For Each sName As String In SETTINGS.Keys
            Dim ctl As Control = form.Controls.Find(sName, True)(0)
            ' Check boxes are stored as Boolean.ToString, "True" or "False", which LoadOptions
            ' reads back with CBool; other controls store their text as it is.
            clCommon.SetReg("ExportCustomers", sName, If(TypeOf ctl Is CheckBox, CType(ctl, CheckBox).Checked.ToString, ctl.Text))
        Next
    End Sub

End Module
