''' <summary>
''' Runs the export step with the licence client here, which refuses every validation, and checks
''' that RunFunction then returns Errors and logs that the extension couldn't be loaded.
''' </summary>
Public Class ExportStepTests

    <Fact>
    Public Sub RunFunction_LicenceRefused_ReturnsErrorsAndLogsIt()
        Dim transfer As New clsExportCustomers
        transfer.MYOBDB = New USDBTransfer.Common.clsMYOBConnection
        transfer.MAGENTO_CONNECTION = New UnifiedMagento.clsMagentoConnection
        Using window As New USDBTransfer.ProgressWindow
            window.Show()
            Dim status = transfer.RunFunction(window, window.ProcessTaskProgressBar, New ToolStripStatusLabel)

            Assert.Equal(UnifiedTransfer.TransferStatus.Errors, status)
            Assert.Contains("couldn't load the extension (ExportCustomers)", transfer.LogErrors.ToString)
        End Using
    End Sub

End Class
