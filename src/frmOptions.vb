Imports USDBTransfer

Public Class frmOptions

    ''' <summary>
    ''' Starts True and is only ever set False, by LoadLicenceDetails when the running file version
    ''' is older than the latest one; licence_version_Click acts only while it is False.
    ''' </summary>
    Private IsCurrent As Boolean = True
    ''' <summary>
    ''' Holds this placeholder until LoadLicenceDetails finds a newer version.
    ''' </summary>
    Dim sVersion As String = "0.0.0.0"

    ''' <summary>
    ''' Fills the licence group and returns False if any step throws; labels set before the failure
    ''' keep their new text.
    ''' </summary>
    Public Function LoadLicenceDetails() As Boolean

        Try
            Dim sHardwareID As String
            Dim objclstemp As New clsUnicartExtension
            ' The hardware ID both selects the licence record and is shown in licence_machine for
            ' the licence request.
            sHardwareID = objclstemp.getHardwareID
            ' objclstemp is replaced by the licence record for this machine's hardware ID.
            objclstemp = objclstemp.GetLicencesDetails(sHardwareID, "exportcustomers")

            licence_customer_name.Text = objclstemp.customer
            licence_expiry_date.Text = objclstemp.expiry_date

            ' Reads the file version of the running assembly, which is compared part by part with
            ' the latest published version.
            Dim versioninfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location)

            Dim objVersion As New USDBTransfer.Version
            Dim versioncurrent As USDBTransfer.Version.VersionDef = objVersion.GetLatestVersion("exportcustomers", "extensions")

            With versioninfo
                If .FileMajorPart < versioncurrent.Major Then
                    IsCurrent = False
                ElseIf .FileMinorPart < versioncurrent.Minor And .FileMajorPart <= versioncurrent.Major Then
                    IsCurrent = False
                ElseIf .FileBuildPart < versioncurrent.Build And .FileMinorPart <= versioncurrent.Minor And .FileMajorPart <= versioncurrent.Major Then
                    IsCurrent = False
                ElseIf .FilePrivatePart < versioncurrent.Revision And .FileMinorPart <= versioncurrent.Minor And .FileMajorPart <= versioncurrent.Major And .FileBuildPart <= versioncurrent.Build Then
                    IsCurrent = False
                End If
            End With

            If IsCurrent = True Then
                licence_version.Text = versioninfo.FileVersion
                licence_version.ForeColor = Color.Black
            Else
                ' sVersion keeps the latest version so licence_version_Click can build the
                ' download file name.
                sVersion = versioncurrent.Major & "." & versioncurrent.Minor & "." & versioncurrent.Build & "." & versioncurrent.Revision
                licence_version.Text = versioninfo.FileVersion & " - There is a new version (" & sVersion & ") available"
                licence_version.ForeColor = Color.Blue
            End If

            ' The status comes from the licence record fetched above, not from the version check.
            licence_status.Text = objclstemp.GetStatus
            licence_machine.Text = sHardwareID

            ' The button hides only when the status reads "LICENCED", in any letter case.
            If licence_status.Text.ToUpper = "LICENCED" Then
                btnRequestLicence.Visible = False
            End If
            Return True

        Catch ex As Exception
            ' Any exception is swallowed here, so callers only see False.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Does nothing, so the licence labels change only when LoadLicenceDetails runs.
    ''' </summary>
    Private Sub frmOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Builds the mailto body from whatever text licence_machine and licence_version hold, so it
    ''' carries real values only after LoadLicenceDetails has filled them.
    ''' </summary>
    Private Sub btnRequestLicence_Click(sender As Object, e As EventArgs) Handles btnRequestLicence.Click

        Try

            Dim sBody As New System.Text.StringBuilder
            sBody.Append("mailto:sales@vendor.example")
            sBody.Append("?subject=Request Licence for Unicart Extension ExportCustomers")
            ' %0D%0A gives line breaks in the mail body.
            sBody.Append("&body=Hi Sales%0D%0A%0D%0AWe would like to purchase a copy of the ExportCustomers Unicart extension.%0D%0A%0D%0ALicence Name: %0D%0AHardware Key: " & licence_machine.Text & "%0D%0AUnicart Version: " & licence_version.Text)

            ' Opening a mailto string this way relies on shell execution to hand it to the default
            ' mail handler.
            System.Diagnostics.Process.Start(sBody.ToString)

        Catch ex As Exception

            ' Reached when Process.Start cannot open the mailto link.
            MsgBox("Sorry, I was unable to launch your email client, please email " & "sales@vendor.example" & " to request a licence", MsgBoxStyle.Exclamation)

        End Try

    End Sub

    Private Sub licence_version_Click(sender As Object, e As EventArgs) Handles licence_version.Click
        If Not IsCurrent Then
            System.Diagnostics.Process.Start("http://www.vendor.example/updates/extensions/exportcustomers/exportcustomers_" & sVersion.Replace(".", "_") & ".zip")
        End If
    End Sub
End Class
