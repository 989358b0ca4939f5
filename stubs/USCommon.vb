' Stand-in for the host program's USCommon library: its settings in the registry.
Imports Microsoft.Win32

Namespace USCommon

    ''' <summary>
    ''' Reads and writes string settings in the current user's registry, one subkey per section
    ''' under the program's root key.
    ''' </summary>
    Public Class clsUSCommon
        Private Const ROOT_KEY As String = "Software\UnifiedShoppingCarts\"

        Public Sub New(ByVal bolUser As Boolean)
        End Sub

        ''' <summary>
        ''' The value under HKEY_CURRENT_USER\Software\UnifiedShoppingCarts\section, else the default.
        ''' </summary>
        Public Function GetReg(ByVal sSection As String, ByVal sKey As String, ByVal oDefault As Object) As String
            Using regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(ROOT_KEY & sSection)
                If regKey Is Nothing Then Return CStr(oDefault)
                Return CStr(regKey.GetValue(sKey, oDefault))
            End Using
        End Function

        Public Sub SetReg(ByVal sSection As String, ByVal sKey As String, ByVal sValue As String)
            Using regKey As RegistryKey = Registry.CurrentUser.CreateSubKey(ROOT_KEY & sSection)
                regKey.SetValue(sKey, sValue)
            End Using
        End Sub
    End Class

    Public Class Crypting
    End Class

End Namespace
