' Stand-in for the host program's UnifiedTransfer library: the transfer step's base class.
Imports USDBTransfer

Namespace UnifiedTransfer

    ''' <summary>
    ''' Defines transfer outcome codes and an abstract transfer step holding a description and error
    ''' log, with RunFunction left to subclasses.
    ''' </summary>
    Public Enum TransferStatus
        Succeeded = -1
        Errors = 0
        NoRecordsFound = 1
    End Enum

    Public MustInherit Class clsUSTransfer
        Protected _Description As String = ""
        Protected _LogErrors As New clsErrorLog
        Protected _IsCancelled As Boolean = False

        ''' <summary>Set by the host before RunFunction.</summary>
        Public MYOBDB As USDBTransfer.Common.clsMYOBConnection
        Public MAGENTO_CONNECTION As UnifiedMagento.clsMagentoConnection

        Public ReadOnly Property Description As String
            Get
                Return _Description
            End Get
        End Property

        Public ReadOnly Property LogErrors As clsErrorLog
            Get
                Return _LogErrors
            End Get
        End Property

        Public MustOverride Function RunFunction(ByRef pwProgressWindow As ProgressWindow,
                                                 ByRef FormProgressBar As ProgressBar,
                                                 ByRef lblStatusLabel As ToolStripStatusLabel) As TransferStatus
    End Class

End Namespace
