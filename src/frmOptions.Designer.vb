<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tabExportCustomers = New System.Windows.Forms.TabPage()
        Me.first_name_placeholder = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.subscribe_to_list = New System.Windows.Forms.CheckBox()
        Me.export_addresses = New System.Windows.Forms.CheckBox()
        Me.grpLicence = New System.Windows.Forms.GroupBox()
        Me.btnRequestLicence = New System.Windows.Forms.Button()
        Me.licence_machine = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.licence_expiry_date = New System.Windows.Forms.Label()
        Me.licence_status = New System.Windows.Forms.Label()
        Me.licence_version = New System.Windows.Forms.Label()
        Me.licence_customer_name = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.custom_text_box = New System.Windows.Forms.ComboBox()
        Me.labCustomTextField = New System.Windows.Forms.Label()
        Me.match_by_email = New System.Windows.Forms.CheckBox()
        Me.tabExportCustomersCol = New System.Windows.Forms.TabControl()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.tabExportCustomers.SuspendLayout()
        Me.grpLicence.SuspendLayout()
        Me.tabExportCustomersCol.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabExportCustomers
        '
        Me.tabExportCustomers.Controls.Add(Me.first_name_placeholder)
        Me.tabExportCustomers.Controls.Add(Me.Label6)
        Me.tabExportCustomers.Controls.Add(Me.subscribe_to_list)
        Me.tabExportCustomers.Controls.Add(Me.export_addresses)
        Me.tabExportCustomers.Controls.Add(Me.grpLicence)
        Me.tabExportCustomers.Controls.Add(Me.custom_text_box)
        Me.tabExportCustomers.Controls.Add(Me.labCustomTextField)
        Me.tabExportCustomers.Controls.Add(Me.match_by_email)
        Me.tabExportCustomers.Location = New System.Drawing.Point(4, 22)
        Me.tabExportCustomers.Name = "tabExportCustomers"
        Me.tabExportCustomers.Padding = New System.Windows.Forms.Padding(3)
        Me.tabExportCustomers.Size = New System.Drawing.Size(625, 447)
        Me.tabExportCustomers.TabIndex = 0
        Me.tabExportCustomers.Text = "ExportCustomers"
        Me.tabExportCustomers.UseVisualStyleBackColor = True
        '
        'first_name_placeholder
        '
        Me.first_name_placeholder.Location = New System.Drawing.Point(185, 120)
        Me.first_name_placeholder.Name = "first_name_placeholder"
        Me.first_name_placeholder.Size = New System.Drawing.Size(49, 20)
        Me.first_name_placeholder.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(44, 123)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(116, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "First name placeholder:"
        '
        'subscribe_to_list
        '
        Me.subscribe_to_list.AutoSize = True
        Me.subscribe_to_list.Location = New System.Drawing.Point(185, 96)
        Me.subscribe_to_list.Name = "subscribe_to_list"
        Me.subscribe_to_list.Size = New System.Drawing.Size(100, 17)
        Me.subscribe_to_list.TabIndex = 5
        Me.subscribe_to_list.Text = "Subscribe to list"
        Me.subscribe_to_list.UseVisualStyleBackColor = True
        '
        'export_addresses
        '
        Me.export_addresses.AutoSize = True
        Me.export_addresses.Location = New System.Drawing.Point(47, 96)
        Me.export_addresses.Name = "export_addresses"
        Me.export_addresses.Size = New System.Drawing.Size(108, 17)
        Me.export_addresses.TabIndex = 4
        Me.export_addresses.Text = "Export Addresses"
        Me.export_addresses.UseVisualStyleBackColor = True
        '
        'grpLicence
        '
        Me.grpLicence.Controls.Add(Me.btnRequestLicence)
        Me.grpLicence.Controls.Add(Me.licence_machine)
        Me.grpLicence.Controls.Add(Me.Label5)
        Me.grpLicence.Controls.Add(Me.licence_expiry_date)
        Me.grpLicence.Controls.Add(Me.licence_status)
        Me.grpLicence.Controls.Add(Me.licence_version)
        Me.grpLicence.Controls.Add(Me.licence_customer_name)
        Me.grpLicence.Controls.Add(Me.Label4)
        Me.grpLicence.Controls.Add(Me.Label3)
        Me.grpLicence.Controls.Add(Me.Label2)
        Me.grpLicence.Controls.Add(Me.Label1)
        Me.grpLicence.Location = New System.Drawing.Point(47, 139)
        Me.grpLicence.Name = "grpLicence"
        Me.grpLicence.Size = New System.Drawing.Size(432, 156)
        Me.grpLicence.TabIndex = 3
        Me.grpLicence.TabStop = False
        Me.grpLicence.Text = "Licence Info:"
        '
        'btnRequestLicence
        '
        Me.btnRequestLicence.Location = New System.Drawing.Point(326, 24)
        Me.btnRequestLicence.Name = "btnRequestLicence"
        Me.btnRequestLicence.Size = New System.Drawing.Size(100, 23)
        Me.btnRequestLicence.TabIndex = 10
        Me.btnRequestLicence.Text = "Request Licence"
        Me.btnRequestLicence.UseVisualStyleBackColor = True
        '
        'licence_machine
        '
        Me.licence_machine.AutoSize = True
        Me.licence_machine.Location = New System.Drawing.Point(108, 125)
        Me.licence_machine.Name = "licence_machine"
        Me.licence_machine.Size = New System.Drawing.Size(57, 13)
        Me.licence_machine.TabIndex = 9
        Me.licence_machine.Text = "<<name>>"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 125)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Machine:"
        '
        'licence_expiry_date
        '
        Me.licence_expiry_date.AutoSize = True
        Me.licence_expiry_date.Location = New System.Drawing.Point(108, 101)
        Me.licence_expiry_date.Name = "licence_expiry_date"
        Me.licence_expiry_date.Size = New System.Drawing.Size(57, 13)
        Me.licence_expiry_date.TabIndex = 7
        Me.licence_expiry_date.Text = "<<name>>"
        '
        'licence_status
        '
        Me.licence_status.AutoSize = True
        Me.licence_status.Location = New System.Drawing.Point(108, 77)
        Me.licence_status.Name = "licence_status"
        Me.licence_status.Size = New System.Drawing.Size(57, 13)
        Me.licence_status.TabIndex = 6
        Me.licence_status.Text = "<<name>>"
        '
        'licence_version
        '
        Me.licence_version.AutoSize = True
        Me.licence_version.Location = New System.Drawing.Point(108, 53)
        Me.licence_version.Name = "licence_version"
        Me.licence_version.Size = New System.Drawing.Size(57, 13)
        Me.licence_version.TabIndex = 5
        Me.licence_version.Text = "<<name>>"
        '
        'licence_customer_name
        '
        Me.licence_customer_name.AutoSize = True
        Me.licence_customer_name.Location = New System.Drawing.Point(108, 29)
        Me.licence_customer_name.Name = "licence_customer_name"
        Me.licence_customer_name.Size = New System.Drawing.Size(57, 13)
        Me.licence_customer_name.TabIndex = 4
        Me.licence_customer_name.Text = "<<name>>"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 77)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(40, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Status:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 101)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Expiry Date:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Version:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Customer Name:"
        '
        'custom_text_box
        '
        Me.custom_text_box.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.custom_text_box.FormattingEnabled = True
        Me.custom_text_box.Items.AddRange(New Object() {"1", "2", "3"})
        Me.custom_text_box.Location = New System.Drawing.Point(185, 69)
        Me.custom_text_box.Name = "custom_text_box"
        Me.custom_text_box.Size = New System.Drawing.Size(49, 21)
        Me.custom_text_box.TabIndex = 2
        '
        'labCustomTextField
        '
        Me.labCustomTextField.AutoSize = True
        Me.labCustomTextField.Location = New System.Drawing.Point(44, 72)
        Me.labCustomTextField.Name = "labCustomTextField"
        Me.labCustomTextField.Size = New System.Drawing.Size(135, 13)
        Me.labCustomTextField.TabIndex = 1
        Me.labCustomTextField.Text = "Store old id in customer list:"
        '
        'match_by_email
        '
        Me.match_by_email.AutoSize = True
        Me.match_by_email.Location = New System.Drawing.Point(47, 39)
        Me.match_by_email.Name = "match_by_email"
        Me.match_by_email.Size = New System.Drawing.Size(187, 17)
        Me.match_by_email.TabIndex = 0
        Me.match_by_email.Text = "Match and update based on email"
        Me.match_by_email.UseVisualStyleBackColor = True
        '
        'tabExportCustomersCol
        '
        Me.tabExportCustomersCol.Controls.Add(Me.tabExportCustomers)
        Me.tabExportCustomersCol.Location = New System.Drawing.Point(56, 32)
        Me.tabExportCustomersCol.Name = "tabExportCustomersCol"
        Me.tabExportCustomersCol.SelectedIndex = 0
        Me.tabExportCustomersCol.Size = New System.Drawing.Size(633, 473)
        Me.tabExportCustomersCol.TabIndex = 0
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(731, 533)
        Me.Controls.Add(Me.tabExportCustomersCol)
        Me.Name = "frmOptions"
        Me.Text = "frmOptions"
        Me.tabExportCustomers.ResumeLayout(False)
        Me.tabExportCustomers.PerformLayout()
        Me.grpLicence.ResumeLayout(False)
        Me.grpLicence.PerformLayout()
        Me.tabExportCustomersCol.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabExportCustomers As System.Windows.Forms.TabPage
    Friend WithEvents tabExportCustomersCol As System.Windows.Forms.TabControl
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents match_by_email As System.Windows.Forms.CheckBox
    Friend WithEvents custom_text_box As System.Windows.Forms.ComboBox
    Friend WithEvents labCustomTextField As System.Windows.Forms.Label
    Friend WithEvents grpLicence As System.Windows.Forms.GroupBox
    Friend WithEvents licence_expiry_date As System.Windows.Forms.Label
    Friend WithEvents licence_status As System.Windows.Forms.Label
    Friend WithEvents licence_version As System.Windows.Forms.Label
    Friend WithEvents licence_customer_name As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents licence_machine As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnRequestLicence As System.Windows.Forms.Button
    Friend WithEvents export_addresses As System.Windows.Forms.CheckBox
    Friend WithEvents subscribe_to_list As System.Windows.Forms.CheckBox
	Friend WithEvents first_name_placeholder As TextBox
	Friend WithEvents Label6 As Label
End Class
