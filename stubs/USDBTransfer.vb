' Stand-in for the host program's USDBTransfer library: the transfer log, the progress window and
' the update check. The MYOB parts are in MYOB.vb, the licence client in clsUnicartExtension.vb.
Namespace USDBTransfer

    Public Enum ErrorSeverity
        Critical
        Minor
    End Enum

    ''' <summary>The transfer log: its entries in the order they were added.</summary>
    Public Class clsErrorLog
        Private ReadOnly _Entries As New List(Of String)

        Public Sub AddGenericError(ByVal ex As Exception, ByVal sClass As String, ByVal sMethod As String,
                                   ByVal Severity As ErrorSeverity, ByVal sMessage As String, ByVal sExtra As String)
            Dim sEntry As String = Severity.ToString & ": " & sClass & "." & sMethod & ": " & sMessage
            If ex IsNot Nothing Then sEntry &= " (" & ex.Message & ")"
            _Entries.Add(sEntry)
        End Sub

        Public Shared Operator &(ByVal Log As clsErrorLog, ByVal sText As String) As clsErrorLog
            Log._Entries.Add(sText.TrimEnd(ControlChars.Cr, ControlChars.Lf))
            Return Log
        End Operator

        Public Overrides Function ToString() As String
            Return String.Join(Environment.NewLine, _Entries)
        End Function
    End Class

    ''' <summary>The host's progress window.</summary>
    Public Class ProgressWindow
        Inherits Form

        Public ProcessTask As New Label With {.Location = New Drawing.Point(12, 12), .Size = New Drawing.Size(460, 40)}
        Public ProcessTaskProgressBar As New ProgressBar With {.Location = New Drawing.Point(12, 60), .Size = New Drawing.Size(460, 23)}

        Public Sub New()
            Text = "Progress"
            ClientSize = New Drawing.Size(484, 95)
            Controls.Add(ProcessTask)
            Controls.Add(ProcessTaskProgressBar)
        End Sub
    End Class

    ''' <summary>
    ''' The vendor's update check. Its update server can't be had: the newest version is the setting
    ''' Updates\category\name, 0.0.0.0 when unset.
    ''' </summary>
    Public Class Version
        Public Class VersionDef
            Public Major As Integer
            Public Minor As Integer
            Public Build As Integer
            Public Revision As Integer
        End Class

        Public Function GetLatestVersion(ByVal sName As String, ByVal sCategory As String) As VersionDef
            Dim verLatest As New System.Version(New USCommon.clsUSCommon(True).GetReg("Updates\" & sCategory, sName, "0.0.0.0"))
            Return New VersionDef With {.Major = verLatest.Major, .Minor = verLatest.Minor, .Build = Math.Max(verLatest.Build, 0), .Revision = Math.Max(verLatest.Revision, 0)}
        End Function
    End Class

End Namespace
