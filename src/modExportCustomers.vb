' Module-wide state for the customer export: shared helper objects, a log string, and the active
' profile number with its registry path.
Imports System.Data.SqlClient
Imports USCommon.Crypting
Imports USDBTransfer.ImportExport
Imports UnifiedShoppingCarts
Imports UnifiedMagento
Imports System
Imports System.Data.OleDb
Imports UnifiedTransfer

Module modExportCustomers
    Public clCommon As New USCommon.clsUSCommon(True)
    Public clEncryption As New USCommon.Crypting
    Public sLog As String = ""

    ''' <summary>
    ''' Strips "Profile" from the default_profile registry value, so "Profile3" gives 3; the
    ''' registry default is -1.
    ''' </summary>
    Public PROFILE_ID As Integer = CInt(clCommon.GetReg(sProfile & "Profiles", "default_profile", -1).replace("Profile", ""))
    ''' <summary>
    ''' Math.Abs keeps the path positive, so a PROFILE_ID of -1 gives Profiles\Profile1\.
    ''' </summary>
    Public sProfile As String = "Profiles\Profile" & Math.Abs(PROFILE_ID) & "\"
End Module
