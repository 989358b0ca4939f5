Imports System.IO

''' <summary>
''' xUnit builds a new instance for each test and disposes it afterwards, so each test gets its own
''' form and its own temporary folder.
''' </summary>
Public Class OptionsTests
    Implements IDisposable

    Private ReadOnly form As New frmOptions
    Private ReadOnly sFolder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)

    ''' <summary>Shows the form, with a newer version known.</summary>
    Public Sub New()
        Cards.Settings.SetReg("Updates\extensions", "exportcustomers", "99.1.2.3")
        form.Show()
    End Sub

    Private Function Find(ByVal sName As String) As Control
        ' Single throws unless exactly one control, nested ones included, bears the name.
        Return form.Controls.Find(sName, True).Single
    End Function

    ''' <summary>
    ''' Mono starts a link that no handler takes as a program, its first word a path from the current
    ''' folder: a script there stands in for the mail client or browser and notes the link.
    ''' </summary>
    Private Function Opened(ByVal sFirstWord As String, ByVal click As Action) As String
        Dim sScript As String = Path.Combine(sFolder, sFirstWord)
        ' The first word may hold slashes, as the download link does, so its folders are made
        ' before the script is written.
        Directory.CreateDirectory(Path.GetDirectoryName(sScript))
        ' The script writes the path it was started by, and its arguments, into a file named
        ' opened in the test folder.
        File.WriteAllText(sScript, "#!/bin/sh" & vbLf & "echo ""$0 $*"" > """ & sFolder & "/opened""" & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & sScript).WaitForExit()
        ' Makes the relative path that Mono starts resolve inside the test folder.
        Environment.CurrentDirectory = sFolder
        click()
        ' Waits up to 50 × 100 ms, five seconds in all, for the script to run; if no file appears
        ' by then, the result is "".
        For i As Integer = 1 To 50
            ' Strips the folder in case the path came through as absolute, which leaves the link
            ' as it was started.
            If File.Exists(sFolder & "/opened") Then Return File.ReadAllText(sFolder & "/opened").Replace(sFolder & "/", "")
            Threading.Thread.Sleep(100)
        Next
        Return ""
    End Function

    <Fact>
    Public Sub LoadLicenceDetails_ShowsMachineStatusAndNewVersion()
        Assert.True(form.LoadLicenceDetails())

        Assert.Equal(New USDBTransfer.clsUnicartExtension().getHardwareID, Find("licence_machine").Text)
        ' Compared in upper case so that any casing of a licensed status fails; the licence client
        ' here refuses every validation.
        Assert.NotEqual("LICENCED", Find("licence_status").Text.ToUpper)
        Assert.True(Find("btnRequestLicence").Visible)
        Assert.EndsWith(" - There is a new version (99.1.2.3) available", Find("licence_version").Text)
        Assert.Equal(Drawing.Color.Blue, Find("licence_version").ForeColor)
    End Sub

    <Fact>
    Public Sub RequestLicence_NoMailClient_AsksToEmailSales()
        ' Mono hands a mailto link to no mail client, so the button falls back on its message.
        form.LoadLicenceDetails()
        Dim sMessage As String = ""
        ' A Windows Forms timer ticks on the message loop that the modal message box keeps
        ' running, so it can find the box, read its text and close it, which lets PerformClick
        ' return.
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       Dim box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name = "MessageBoxForm")
                                       If box Is Nothing Then Return
                                       ' Mono keeps the message in a private field, so it is read
                                       ' through reflection.
                                       sMessage = CStr(box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                                       box.Close()
                                   End Sub
            timer.Start()
            CType(Find("btnRequestLicence"), Button).PerformClick()
        End Using

        Assert.Equal("Sorry, I was unable to launch your email client, please email sales@vendor.example to request a licence", sMessage)
    End Sub

    <Fact>
    Public Sub VersionClick_OpensDownloadOfNewerVersion()
        form.LoadLicenceDetails()
        ' Only one slash follows the scheme because the file system treats the link's double slash
        ' as one, so this script is the file Mono runs for the link.
        Dim sDownload As String = "http:/www.vendor.example/updates/extensions/exportcustomers/exportcustomers_99_1_2_3.zip"

        ' OnClick is protected, so it is called through reflection to click the label.
        Dim sLink As String = Opened(sDownload, Sub() GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Find("licence_version"), {EventArgs.Empty}))

        ' The trailing space comes from the script's empty argument list, and the line feed from
        ' echo itself.
        Assert.Equal("http://www.vendor.example/updates/extensions/exportcustomers/exportcustomers_99_1_2_3.zip " & vbLf, sLink)
    End Sub

    <Fact>
    Public Sub SettingsChosenOnScreen_ReachTheExport()
        Cards.Reset()
        Cards.Add(1, "C001", "ann@example.com", "Australia")
        ' An empty first name makes the export fall back on the placeholder chosen below.
        Cards.Exec("UPDATE MYOB.Customers SET FirstName = '' WHERE CardRecordID = 1")
        Program.LoadOptions(form)
        CType(Find("export_addresses"), CheckBox).Checked = False
        Find("first_name_placeholder").Text = "Madam"

        ' The settings reach the export only through the registry values written here.
        Program.SaveOptions(form)

        Assert.Equal(1, New TestExport().Export(1))
        Assert.Equal("Madam", UnifiedMagento.Tables.Customer.Kept.Single.firstname)
        ' No address is kept when export_addresses is off.
        Assert.Empty(UnifiedMagento.Tables.CustomerAddress.Kept)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        ' Removes the scripts and the opened file along with the folder.
        If Directory.Exists(sFolder) Then Directory.Delete(sFolder, True)
    End Sub

End Class
