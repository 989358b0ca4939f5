' Stand-in for the host program's licence client. Its licence server can't be had, so every
' validation is refused.
Imports System.Security.Cryptography
Imports System.Text

Namespace USDBTransfer

    Public Class clsUnicartExtension

        Public Enum LicenceStatus
            Licenced
            TrialLicence
            TrialExpired
            LicenceExpired
            InvalidLicence
            InvalidVersion
        End Enum

        ''' <summary>This machine's id: a hash of its name and processor count, the same on every call.</summary>
        Public Function getHardwareID() As String
            Using md5Hash As MD5 = MD5.Create()
                Dim bytHash As Byte() = md5Hash.ComputeHash(Encoding.UTF8.GetBytes(Environment.MachineName & "|" & Environment.ProcessorCount))
                Return BitConverter.ToString(bytHash, 0, 8).Replace("-", "")
            End Using
        End Function

        ''' <summary>The licence server refuses every request.</summary>
        Public Function ValidateLicence(ByVal sHardwareID As String, ByVal sExtension As String) As LicenceStatus
            Return LicenceStatus.InvalidLicence
        End Function

        Public customer As String = ""
        Public expiry_date As String = ""
        Private _Status As LicenceStatus = LicenceStatus.InvalidLicence

        ''' <summary>The licence record of this machine: the server refuses, so it has no customer and no expiry date.</summary>
        Public Function GetLicencesDetails(ByVal sHardwareID As String, ByVal sExtension As String) As clsUnicartExtension
            Return New clsUnicartExtension With {._Status = ValidateLicence(sHardwareID, sExtension)}
        End Function

        Public Function GetStatus() As String
            Return _Status.ToString
        End Function

    End Class

End Namespace
