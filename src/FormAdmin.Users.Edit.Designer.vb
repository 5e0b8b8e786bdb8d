Partial Class FormAdmin_Users_Edit
    Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents Label_LASTON As System.Windows.Forms.Label
	Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
	Friend WithEvents TabPage_Contact As System.Windows.Forms.TabPage
	Friend WithEvents txtCell As System.Windows.Forms.TextBox
	Friend WithEvents Label21 As System.Windows.Forms.Label
	Friend WithEvents txtPager As System.Windows.Forms.TextBox
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents txtFax As System.Windows.Forms.TextBox
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents txtPhone As System.Windows.Forms.TextBox
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents ComboBoxState As System.Windows.Forms.ComboBox
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents txtZip As System.Windows.Forms.TextBox
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents txtCity As System.Windows.Forms.TextBox
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents txtAddress2 As System.Windows.Forms.TextBox
	Friend WithEvents txtAddress1 As System.Windows.Forms.TextBox
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents txtCompany As System.Windows.Forms.TextBox
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents txtName As System.Windows.Forms.TextBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents TabPage_Locator As System.Windows.Forms.TabPage
	Friend WithEvents CheckBoxLocatorEmailTickets As System.Windows.Forms.CheckBox
	Friend WithEvents CheckBoxLocatorOnHold As System.Windows.Forms.CheckBox
	Friend WithEvents CheckBoxLocatorForceAlternate As System.Windows.Forms.CheckBox
	Friend WithEvents ComboBoxLocatorAlternate As System.Windows.Forms.ComboBox
	Friend WithEvents Label17 As System.Windows.Forms.Label
	Friend WithEvents Label16 As System.Windows.Forms.Label
	Friend WithEvents NumericUpDownOpenTicketLimit As System.Windows.Forms.NumericUpDown
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents TabPage_Remarks As System.Windows.Forms.TabPage
	Friend WithEvents txtRemarks As System.Windows.Forms.TextBox
	Friend WithEvents CheckBoxEMailNotifications As System.Windows.Forms.CheckBox
	Friend WithEvents CheckBoxAllowed As System.Windows.Forms.CheckBox
	Friend WithEvents txtEMail As System.Windows.Forms.TextBox
	Friend WithEvents txtPassword As System.Windows.Forms.TextBox
	Friend WithEvents txtAccount As System.Windows.Forms.TextBox
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents ComboBoxIngroup As System.Windows.Forms.ComboBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnShowPassword As System.Windows.Forms.Button
	Friend WithEvents Label18 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents CheckBoxLocatorVacation As System.Windows.Forms.CheckBox
	Friend WithEvents DateTimePickerLocatorVacationFrom As System.Windows.Forms.DateTimePicker
	Friend WithEvents DateTimePickerLocatorVacationTo As System.Windows.Forms.DateTimePicker
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents Label_UPDATED As System.Windows.Forms.Label
	Friend WithEvents Label_CREATED As System.Windows.Forms.Label
	Friend WithEvents Label19 As System.Windows.Forms.Label
	Friend WithEvents Label_Operation As System.Windows.Forms.Label
	Friend WithEvents ComboBoxLocalArea As System.Windows.Forms.ComboBox
	Friend WithEvents Label20 As System.Windows.Forms.Label
	Friend WithEvents ListViewEmailExtra As System.Windows.Forms.ListView
	Friend WithEvents LinkLabel_EmailCC_Add As System.Windows.Forms.LinkLabel
	Friend WithEvents LinkLabel_EmailCC_Remove As System.Windows.Forms.LinkLabel
	Friend WithEvents CheckBoxPro As System.Windows.Forms.CheckBox
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Label_LASTON = New System.Windows.Forms.Label
		Me.TabControl1 = New System.Windows.Forms.TabControl
		Me.TabPage_Contact = New System.Windows.Forms.TabPage
		Me.txtCell = New System.Windows.Forms.TextBox
		Me.Label21 = New System.Windows.Forms.Label
		Me.txtPager = New System.Windows.Forms.TextBox
		Me.Label11 = New System.Windows.Forms.Label
		Me.txtFax = New System.Windows.Forms.TextBox
		Me.Label12 = New System.Windows.Forms.Label
		Me.txtPhone = New System.Windows.Forms.TextBox
		Me.Label13 = New System.Windows.Forms.Label
		Me.ComboBoxState = New System.Windows.Forms.ComboBox
		Me.Label10 = New System.Windows.Forms.Label
		Me.txtZip = New System.Windows.Forms.TextBox
		Me.Label9 = New System.Windows.Forms.Label
		Me.txtCity = New System.Windows.Forms.TextBox
		Me.Label8 = New System.Windows.Forms.Label
		Me.txtAddress2 = New System.Windows.Forms.TextBox
		Me.txtAddress1 = New System.Windows.Forms.TextBox
		Me.Label7 = New System.Windows.Forms.Label
		Me.txtCompany = New System.Windows.Forms.TextBox
		Me.Label6 = New System.Windows.Forms.Label
		Me.txtName = New System.Windows.Forms.TextBox
		Me.Label5 = New System.Windows.Forms.Label
		Me.TabPage_Locator = New System.Windows.Forms.TabPage
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label18 = New System.Windows.Forms.Label
		Me.DateTimePickerLocatorVacationTo = New System.Windows.Forms.DateTimePicker
		Me.CheckBoxLocatorVacation = New System.Windows.Forms.CheckBox
		Me.DateTimePickerLocatorVacationFrom = New System.Windows.Forms.DateTimePicker
		Me.CheckBoxLocatorEmailTickets = New System.Windows.Forms.CheckBox
		Me.CheckBoxLocatorOnHold = New System.Windows.Forms.CheckBox
		Me.CheckBoxLocatorForceAlternate = New System.Windows.Forms.CheckBox
		Me.ComboBoxLocatorAlternate = New System.Windows.Forms.ComboBox
		Me.Label17 = New System.Windows.Forms.Label
		Me.Label16 = New System.Windows.Forms.Label
		Me.NumericUpDownOpenTicketLimit = New System.Windows.Forms.NumericUpDown
		Me.Label15 = New System.Windows.Forms.Label
		Me.TabPage_Remarks = New System.Windows.Forms.TabPage
		Me.txtRemarks = New System.Windows.Forms.TextBox
		Me.CheckBoxEMailNotifications = New System.Windows.Forms.CheckBox
		Me.CheckBoxAllowed = New System.Windows.Forms.CheckBox
		Me.txtEMail = New System.Windows.Forms.TextBox
		Me.txtPassword = New System.Windows.Forms.TextBox
		Me.txtAccount = New System.Windows.Forms.TextBox
		Me.Label14 = New System.Windows.Forms.Label
		Me.ComboBoxIngroup = New System.Windows.Forms.ComboBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.btnCancel = New System.Windows.Forms.Button
		Me.btnOK = New System.Windows.Forms.Button
		Me.btnShowPassword = New System.Windows.Forms.Button
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.Label_Operation = New System.Windows.Forms.Label
		Me.Label_UPDATED = New System.Windows.Forms.Label
		Me.Label_CREATED = New System.Windows.Forms.Label
		Me.ComboBoxLocalArea = New System.Windows.Forms.ComboBox
		Me.Label19 = New System.Windows.Forms.Label
		Me.Label20 = New System.Windows.Forms.Label
		Me.ListViewEmailExtra = New System.Windows.Forms.ListView
		Me.LinkLabel_EmailCC_Add = New System.Windows.Forms.LinkLabel
		Me.LinkLabel_EmailCC_Remove = New System.Windows.Forms.LinkLabel
		Me.CheckBoxPro = New System.Windows.Forms.CheckBox
		Me.TabControl1.SuspendLayout()
		Me.TabPage_Contact.SuspendLayout()
		Me.TabPage_Locator.SuspendLayout()
		CType(Me.NumericUpDownOpenTicketLimit, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TabPage_Remarks.SuspendLayout()
		Me.Panel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Label_LASTON
		'
		Me.Label_LASTON.Location = New System.Drawing.Point(272, 56)
		Me.Label_LASTON.Name = "Label_LASTON"
		Me.Label_LASTON.Size = New System.Drawing.Size(192, 16)
		Me.Label_LASTON.TabIndex = 14
		Me.Label_LASTON.Text = "Last On 99/99/999 @ 12:17 PM"
		Me.Label_LASTON.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'TabControl1
		'
		Me.TabControl1.Controls.Add(Me.TabPage_Contact)
		Me.TabControl1.Controls.Add(Me.TabPage_Locator)
		Me.TabControl1.Controls.Add(Me.TabPage_Remarks)
		Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.TabControl1.Location = New System.Drawing.Point(0, 280)
		Me.TabControl1.Name = "TabControl1"
		Me.TabControl1.SelectedIndex = 0
		Me.TabControl1.Size = New System.Drawing.Size(634, 208)
		Me.TabControl1.TabIndex = 21
		'
		'TabPage_Contact
		'
		Me.TabPage_Contact.Controls.Add(Me.txtCell)
		Me.TabPage_Contact.Controls.Add(Me.Label21)
		Me.TabPage_Contact.Controls.Add(Me.txtPager)
		Me.TabPage_Contact.Controls.Add(Me.Label11)
		Me.TabPage_Contact.Controls.Add(Me.txtFax)
		Me.TabPage_Contact.Controls.Add(Me.Label12)
		Me.TabPage_Contact.Controls.Add(Me.txtPhone)
		Me.TabPage_Contact.Controls.Add(Me.Label13)
		Me.TabPage_Contact.Controls.Add(Me.ComboBoxState)
		Me.TabPage_Contact.Controls.Add(Me.Label10)
		Me.TabPage_Contact.Controls.Add(Me.txtZip)
		Me.TabPage_Contact.Controls.Add(Me.Label9)
		Me.TabPage_Contact.Controls.Add(Me.txtCity)
		Me.TabPage_Contact.Controls.Add(Me.Label8)
		Me.TabPage_Contact.Controls.Add(Me.txtAddress2)
		Me.TabPage_Contact.Controls.Add(Me.txtAddress1)
		Me.TabPage_Contact.Controls.Add(Me.Label7)
		Me.TabPage_Contact.Controls.Add(Me.txtCompany)
		Me.TabPage_Contact.Controls.Add(Me.Label6)
		Me.TabPage_Contact.Controls.Add(Me.txtName)
		Me.TabPage_Contact.Controls.Add(Me.Label5)
		Me.TabPage_Contact.Location = New System.Drawing.Point(4, 22)
		Me.TabPage_Contact.Name = "TabPage_Contact"
		Me.TabPage_Contact.Size = New System.Drawing.Size(626, 182)
		Me.TabPage_Contact.TabIndex = 0
		Me.TabPage_Contact.Text = "Contact Information"
		'
		'txtCell
		'
		Me.txtCell.Location = New System.Drawing.Point(416, 120)
		Me.txtCell.MaxLength = 32
		Me.txtCell.Name = "txtCell"
		Me.txtCell.Size = New System.Drawing.Size(112, 20)
		Me.txtCell.TabIndex = 20
		Me.txtCell.Text = ""
		'
		'Label21
		'
		Me.Label21.Location = New System.Drawing.Point(352, 120)
		Me.Label21.Name = "Label21"
		Me.Label21.Size = New System.Drawing.Size(56, 20)
		Me.Label21.TabIndex = 19
		Me.Label21.Text = "Cell"
		Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtPager
		'
		Me.txtPager.Location = New System.Drawing.Point(416, 96)
		Me.txtPager.MaxLength = 32
		Me.txtPager.Name = "txtPager"
		Me.txtPager.Size = New System.Drawing.Size(112, 20)
		Me.txtPager.TabIndex = 18
		Me.txtPager.Text = ""
		'
		'Label11
		'
		Me.Label11.Location = New System.Drawing.Point(352, 96)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(56, 20)
		Me.Label11.TabIndex = 17
		Me.Label11.Text = "Pager"
		Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtFax
		'
		Me.txtFax.Location = New System.Drawing.Point(416, 72)
		Me.txtFax.MaxLength = 32
		Me.txtFax.Name = "txtFax"
		Me.txtFax.Size = New System.Drawing.Size(112, 20)
		Me.txtFax.TabIndex = 16
		Me.txtFax.Text = ""
		'
		'Label12
		'
		Me.Label12.Location = New System.Drawing.Point(352, 72)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(56, 20)
		Me.Label12.TabIndex = 15
		Me.Label12.Text = "Fax"
		Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtPhone
		'
		Me.txtPhone.Location = New System.Drawing.Point(416, 48)
		Me.txtPhone.MaxLength = 32
		Me.txtPhone.Name = "txtPhone"
		Me.txtPhone.Size = New System.Drawing.Size(112, 20)
		Me.txtPhone.TabIndex = 14
		Me.txtPhone.Text = ""
		'
		'Label13
		'
		Me.Label13.Location = New System.Drawing.Point(352, 48)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(56, 20)
		Me.Label13.TabIndex = 13
		Me.Label13.Text = "Phone"
		Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'ComboBoxState
		'
		Me.ComboBoxState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBoxState.Location = New System.Drawing.Point(80, 144)
		Me.ComboBoxState.Name = "ComboBoxState"
		Me.ComboBoxState.Size = New System.Drawing.Size(55, 21)
		Me.ComboBoxState.TabIndex = 10
		'
		'Label10
		'
		Me.Label10.Location = New System.Drawing.Point(152, 144)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(24, 20)
		Me.Label10.TabIndex = 11
		Me.Label10.Text = "Zip"
		Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtZip
		'
		Me.txtZip.Location = New System.Drawing.Point(184, 144)
		Me.txtZip.MaxLength = 9
		Me.txtZip.Name = "txtZip"
		Me.txtZip.Size = New System.Drawing.Size(96, 20)
		Me.txtZip.TabIndex = 12
		Me.txtZip.Text = ""
		'
		'Label9
		'
		Me.Label9.Location = New System.Drawing.Point(16, 144)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(56, 20)
		Me.Label9.TabIndex = 9
		Me.Label9.Text = "State"
		Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtCity
		'
		Me.txtCity.Location = New System.Drawing.Point(80, 120)
		Me.txtCity.MaxLength = 30
		Me.txtCity.Name = "txtCity"
		Me.txtCity.Size = New System.Drawing.Size(248, 20)
		Me.txtCity.TabIndex = 8
		Me.txtCity.Text = ""
		'
		'Label8
		'
		Me.Label8.Location = New System.Drawing.Point(16, 120)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(56, 20)
		Me.Label8.TabIndex = 7
		Me.Label8.Text = "City"
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtAddress2
		'
		Me.txtAddress2.Location = New System.Drawing.Point(80, 96)
		Me.txtAddress2.MaxLength = 40
		Me.txtAddress2.Name = "txtAddress2"
		Me.txtAddress2.Size = New System.Drawing.Size(248, 20)
		Me.txtAddress2.TabIndex = 6
		Me.txtAddress2.Text = ""
		'
		'txtAddress1
		'
		Me.txtAddress1.Location = New System.Drawing.Point(80, 72)
		Me.txtAddress1.MaxLength = 40
		Me.txtAddress1.Name = "txtAddress1"
		Me.txtAddress1.Size = New System.Drawing.Size(248, 20)
		Me.txtAddress1.TabIndex = 5
		Me.txtAddress1.Text = ""
		'
		'Label7
		'
		Me.Label7.Location = New System.Drawing.Point(16, 72)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(56, 20)
		Me.Label7.TabIndex = 4
		Me.Label7.Text = "Address"
		Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtCompany
		'
		Me.txtCompany.Location = New System.Drawing.Point(80, 48)
		Me.txtCompany.MaxLength = 40
		Me.txtCompany.Name = "txtCompany"
		Me.txtCompany.Size = New System.Drawing.Size(248, 20)
		Me.txtCompany.TabIndex = 3
		Me.txtCompany.Text = ""
		'
		'Label6
		'
		Me.Label6.Location = New System.Drawing.Point(16, 48)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(56, 20)
		Me.Label6.TabIndex = 2
		Me.Label6.Text = "Company"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtName
		'
		Me.txtName.Location = New System.Drawing.Point(80, 24)
		Me.txtName.MaxLength = 40
		Me.txtName.Name = "txtName"
		Me.txtName.Size = New System.Drawing.Size(248, 20)
		Me.txtName.TabIndex = 1
		Me.txtName.Text = ""
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(16, 24)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(56, 20)
		Me.Label5.TabIndex = 0
		Me.Label5.Text = "Name"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'TabPage_Locator
		'
		Me.TabPage_Locator.Controls.Add(Me.Label1)
		Me.TabPage_Locator.Controls.Add(Me.Label18)
		Me.TabPage_Locator.Controls.Add(Me.DateTimePickerLocatorVacationTo)
		Me.TabPage_Locator.Controls.Add(Me.CheckBoxLocatorVacation)
		Me.TabPage_Locator.Controls.Add(Me.DateTimePickerLocatorVacationFrom)
		Me.TabPage_Locator.Controls.Add(Me.CheckBoxLocatorEmailTickets)
		Me.TabPage_Locator.Controls.Add(Me.CheckBoxLocatorOnHold)
		Me.TabPage_Locator.Controls.Add(Me.CheckBoxLocatorForceAlternate)
		Me.TabPage_Locator.Controls.Add(Me.ComboBoxLocatorAlternate)
		Me.TabPage_Locator.Controls.Add(Me.Label17)
		Me.TabPage_Locator.Controls.Add(Me.Label16)
		Me.TabPage_Locator.Controls.Add(Me.NumericUpDownOpenTicketLimit)
		Me.TabPage_Locator.Controls.Add(Me.Label15)
		Me.TabPage_Locator.Location = New System.Drawing.Point(4, 22)
		Me.TabPage_Locator.Name = "TabPage_Locator"
		Me.TabPage_Locator.Size = New System.Drawing.Size(626, 182)
		Me.TabPage_Locator.TabIndex = 1
		Me.TabPage_Locator.Text = "Locator Settings"
		Me.TabPage_Locator.Visible = False
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(136, 128)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(32, 20)
		Me.Label1.TabIndex = 9
		Me.Label1.Text = "From"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label18
		'
		Me.Label18.Location = New System.Drawing.Point(136, 152)
		Me.Label18.Name = "Label18"
		Me.Label18.Size = New System.Drawing.Size(32, 20)
		Me.Label18.TabIndex = 11
		Me.Label18.Text = "to"
		Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'DateTimePickerLocatorVacationTo
		'
		Me.DateTimePickerLocatorVacationTo.Location = New System.Drawing.Point(176, 152)
		Me.DateTimePickerLocatorVacationTo.Name = "DateTimePickerLocatorVacationTo"
		Me.DateTimePickerLocatorVacationTo.Size = New System.Drawing.Size(192, 20)
		Me.DateTimePickerLocatorVacationTo.TabIndex = 12
		'
		'CheckBoxLocatorVacation
		'
		Me.CheckBoxLocatorVacation.Location = New System.Drawing.Point(128, 104)
		Me.CheckBoxLocatorVacation.Name = "CheckBoxLocatorVacation"
		Me.CheckBoxLocatorVacation.Size = New System.Drawing.Size(88, 20)
		Me.CheckBoxLocatorVacation.TabIndex = 8
		Me.CheckBoxLocatorVacation.Text = "On Vacation"
		'
		'DateTimePickerLocatorVacationFrom
		'
		Me.DateTimePickerLocatorVacationFrom.Location = New System.Drawing.Point(176, 128)
		Me.DateTimePickerLocatorVacationFrom.Name = "DateTimePickerLocatorVacationFrom"
		Me.DateTimePickerLocatorVacationFrom.Size = New System.Drawing.Size(192, 20)
		Me.DateTimePickerLocatorVacationFrom.TabIndex = 10
		'
		'CheckBoxLocatorEmailTickets
		'
		Me.CheckBoxLocatorEmailTickets.Location = New System.Drawing.Point(128, 16)
		Me.CheckBoxLocatorEmailTickets.Name = "CheckBoxLocatorEmailTickets"
		Me.CheckBoxLocatorEmailTickets.Size = New System.Drawing.Size(160, 20)
		Me.CheckBoxLocatorEmailTickets.TabIndex = 0
		Me.CheckBoxLocatorEmailTickets.Text = "e-Mail Assigned Tickets"
		'
		'CheckBoxLocatorOnHold
		'
		Me.CheckBoxLocatorOnHold.Location = New System.Drawing.Point(128, 32)
		Me.CheckBoxLocatorOnHold.Name = "CheckBoxLocatorOnHold"
		Me.CheckBoxLocatorOnHold.Size = New System.Drawing.Size(384, 24)
		Me.CheckBoxLocatorOnHold.TabIndex = 1
		Me.CheckBoxLocatorOnHold.Text = "Locator ON HOLD (Cannot Assign or Auto-Assign Tickets to Locator)"
		'
		'CheckBoxLocatorForceAlternate
		'
		Me.CheckBoxLocatorForceAlternate.Location = New System.Drawing.Point(360, 80)
		Me.CheckBoxLocatorForceAlternate.Name = "CheckBoxLocatorForceAlternate"
		Me.CheckBoxLocatorForceAlternate.Size = New System.Drawing.Size(200, 20)
		Me.CheckBoxLocatorForceAlternate.TabIndex = 7
		Me.CheckBoxLocatorForceAlternate.Text = "Force Alternate Locator"
		'
		'ComboBoxLocatorAlternate
		'
		Me.ComboBoxLocatorAlternate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBoxLocatorAlternate.Location = New System.Drawing.Point(128, 80)
		Me.ComboBoxLocatorAlternate.Name = "ComboBoxLocatorAlternate"
		Me.ComboBoxLocatorAlternate.Size = New System.Drawing.Size(224, 21)
		Me.ComboBoxLocatorAlternate.TabIndex = 6
		'
		'Label17
		'
		Me.Label17.Location = New System.Drawing.Point(16, 80)
		Me.Label17.Name = "Label17"
		Me.Label17.Size = New System.Drawing.Size(104, 20)
		Me.Label17.TabIndex = 5
		Me.Label17.Text = "Alternate Locator"
		Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label16
		'
		Me.Label16.Location = New System.Drawing.Point(200, 56)
		Me.Label16.Name = "Label16"
		Me.Label16.Size = New System.Drawing.Size(152, 20)
		Me.Label16.TabIndex = 4
		Me.Label16.Text = "(Enter Zero for No Limit)"
		Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'NumericUpDownOpenTicketLimit
		'
		Me.NumericUpDownOpenTicketLimit.Location = New System.Drawing.Point(128, 56)
		Me.NumericUpDownOpenTicketLimit.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
		Me.NumericUpDownOpenTicketLimit.Name = "NumericUpDownOpenTicketLimit"
		Me.NumericUpDownOpenTicketLimit.Size = New System.Drawing.Size(64, 20)
		Me.NumericUpDownOpenTicketLimit.TabIndex = 3
		'
		'Label15
		'
		Me.Label15.Location = New System.Drawing.Point(16, 56)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(104, 20)
		Me.Label15.TabIndex = 2
		Me.Label15.Text = "Open Ticket Limit"
		Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'TabPage_Remarks
		'
		Me.TabPage_Remarks.Controls.Add(Me.txtRemarks)
		Me.TabPage_Remarks.Location = New System.Drawing.Point(4, 22)
		Me.TabPage_Remarks.Name = "TabPage_Remarks"
		Me.TabPage_Remarks.Size = New System.Drawing.Size(626, 182)
		Me.TabPage_Remarks.TabIndex = 2
		Me.TabPage_Remarks.Text = "Notes"
		Me.TabPage_Remarks.Visible = False
		'
		'txtRemarks
		'
		Me.txtRemarks.AcceptsReturn = True
		Me.txtRemarks.AcceptsTab = True
		Me.txtRemarks.Dock = System.Windows.Forms.DockStyle.Fill
		Me.txtRemarks.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtRemarks.HideSelection = False
		Me.txtRemarks.Location = New System.Drawing.Point(0, 0)
		Me.txtRemarks.Multiline = True
		Me.txtRemarks.Name = "txtRemarks"
		Me.txtRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Both
		Me.txtRemarks.Size = New System.Drawing.Size(626, 182)
		Me.txtRemarks.TabIndex = 0
		Me.txtRemarks.Text = ""
		'
		'CheckBoxEMailNotifications
		'
		Me.CheckBoxEMailNotifications.Location = New System.Drawing.Point(96, 184)
		Me.CheckBoxEMailNotifications.Name = "CheckBoxEMailNotifications"
		Me.CheckBoxEMailNotifications.Size = New System.Drawing.Size(232, 20)
		Me.CheckBoxEMailNotifications.TabIndex = 6
		Me.CheckBoxEMailNotifications.Text = "ENABLE E-MAIL DELIVERY FOR USER"
		'
		'CheckBoxAllowed
		'
		Me.CheckBoxAllowed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CheckBoxAllowed.Location = New System.Drawing.Point(96, 56)
		Me.CheckBoxAllowed.Name = "CheckBoxAllowed"
		Me.CheckBoxAllowed.Size = New System.Drawing.Size(120, 20)
		Me.CheckBoxAllowed.TabIndex = 12
		Me.CheckBoxAllowed.Text = "Allow Access"
		'
		'txtEMail
		'
		Me.txtEMail.Location = New System.Drawing.Point(96, 160)
		Me.txtEMail.MaxLength = 80
		Me.txtEMail.Name = "txtEMail"
		Me.txtEMail.Size = New System.Drawing.Size(232, 20)
		Me.txtEMail.TabIndex = 5
		Me.txtEMail.Text = ""
		'
		'txtPassword
		'
		Me.txtPassword.Location = New System.Drawing.Point(96, 128)
		Me.txtPassword.MaxLength = 14
		Me.txtPassword.Name = "txtPassword"
		Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtPassword.Size = New System.Drawing.Size(96, 20)
		Me.txtPassword.TabIndex = 1
		Me.txtPassword.Text = ""
		'
		'txtAccount
		'
		Me.txtAccount.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.txtAccount.Location = New System.Drawing.Point(96, 104)
		Me.txtAccount.MaxLength = 20
		Me.txtAccount.Name = "txtAccount"
		Me.txtAccount.Size = New System.Drawing.Size(96, 20)
		Me.txtAccount.TabIndex = 0
		Me.txtAccount.Text = ""
		'
		'Label14
		'
		Me.Label14.Location = New System.Drawing.Point(8, 160)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(80, 20)
		Me.Label14.TabIndex = 19
		Me.Label14.Text = "E-Mail"
		Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'ComboBoxIngroup
		'
		Me.ComboBoxIngroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBoxIngroup.Location = New System.Drawing.Point(336, 88)
		Me.ComboBoxIngroup.Name = "ComboBoxIngroup"
		Me.ComboBoxIngroup.Size = New System.Drawing.Size(128, 21)
		Me.ComboBoxIngroup.TabIndex = 3
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(248, 88)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(80, 20)
		Me.Label4.TabIndex = 15
		Me.Label4.Text = "User Group"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(16, 128)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(72, 16)
		Me.Label3.TabIndex = 18
		Me.Label3.Text = "Password"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(8, 104)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(80, 20)
		Me.Label2.TabIndex = 17
		Me.Label2.Text = "Account"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'btnCancel
		'
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Location = New System.Drawing.Point(560, 80)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(64, 24)
		Me.btnCancel.TabIndex = 11
		Me.btnCancel.Text = "&Cancel"
		'
		'btnOK
		'
		Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.btnOK.Location = New System.Drawing.Point(560, 56)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(64, 24)
		Me.btnOK.TabIndex = 10
		Me.btnOK.Text = "&OK"
		'
		'btnShowPassword
		'
		Me.btnShowPassword.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnShowPassword.Location = New System.Drawing.Point(200, 128)
		Me.btnShowPassword.Name = "btnShowPassword"
		Me.btnShowPassword.Size = New System.Drawing.Size(24, 20)
		Me.btnShowPassword.TabIndex = 2
		Me.btnShowPassword.TabStop = False
		Me.btnShowPassword.Text = "?"
		'
		'Panel1
		'
		Me.Panel1.BackColor = System.Drawing.Color.White
		Me.Panel1.Controls.Add(Me.Label_Operation)
		Me.Panel1.Controls.Add(Me.Label_UPDATED)
		Me.Panel1.Controls.Add(Me.Label_CREATED)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel1.Location = New System.Drawing.Point(0, 0)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(634, 48)
		Me.Panel1.TabIndex = 17
		'
		'Label_Operation
		'
		Me.Label_Operation.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label_Operation.ForeColor = System.Drawing.Color.MediumBlue
		Me.Label_Operation.Location = New System.Drawing.Point(8, 8)
		Me.Label_Operation.Name = "Label_Operation"
		Me.Label_Operation.Size = New System.Drawing.Size(400, 32)
		Me.Label_Operation.TabIndex = 0
		Me.Label_Operation.Text = "Create/Edit User"
		Me.Label_Operation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label_UPDATED
		'
		Me.Label_UPDATED.Location = New System.Drawing.Point(432, 24)
		Me.Label_UPDATED.Name = "Label_UPDATED"
		Me.Label_UPDATED.Size = New System.Drawing.Size(192, 16)
		Me.Label_UPDATED.TabIndex = 15
		Me.Label_UPDATED.Text = "Updated 99/99/999 by ABCDEF"
		Me.Label_UPDATED.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label_CREATED
		'
		Me.Label_CREATED.Location = New System.Drawing.Point(432, 4)
		Me.Label_CREATED.Name = "Label_CREATED"
		Me.Label_CREATED.Size = New System.Drawing.Size(192, 16)
		Me.Label_CREATED.TabIndex = 14
		Me.Label_CREATED.Text = "Created 99/99/999 by ABCDEF"
		Me.Label_CREATED.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'ComboBoxLocalArea
		'
		Me.ComboBoxLocalArea.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBoxLocalArea.Location = New System.Drawing.Point(336, 112)
		Me.ComboBoxLocalArea.Name = "ComboBoxLocalArea"
		Me.ComboBoxLocalArea.Size = New System.Drawing.Size(208, 21)
		Me.ComboBoxLocalArea.TabIndex = 4
		'
		'Label19
		'
		Me.Label19.Location = New System.Drawing.Point(248, 112)
		Me.Label19.Name = "Label19"
		Me.Label19.Size = New System.Drawing.Size(80, 20)
		Me.Label19.TabIndex = 16
		Me.Label19.Text = "Local Area"
		Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label20
		'
		Me.Label20.Location = New System.Drawing.Point(8, 208)
		Me.Label20.Name = "Label20"
		Me.Label20.Size = New System.Drawing.Size(80, 20)
		Me.Label20.TabIndex = 20
		Me.Label20.Text = "E-Mail CC"
		Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'ListViewEmailExtra
		'
		Me.ListViewEmailExtra.FullRowSelect = True
		Me.ListViewEmailExtra.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
		Me.ListViewEmailExtra.HideSelection = False
		Me.ListViewEmailExtra.Location = New System.Drawing.Point(96, 208)
		Me.ListViewEmailExtra.MultiSelect = False
		Me.ListViewEmailExtra.Name = "ListViewEmailExtra"
		Me.ListViewEmailExtra.Size = New System.Drawing.Size(288, 64)
		Me.ListViewEmailExtra.TabIndex = 7
		Me.ListViewEmailExtra.View = System.Windows.Forms.View.Details
		'
		'LinkLabel_EmailCC_Add
		'
		Me.LinkLabel_EmailCC_Add.Location = New System.Drawing.Point(392, 208)
		Me.LinkLabel_EmailCC_Add.Name = "LinkLabel_EmailCC_Add"
		Me.LinkLabel_EmailCC_Add.Size = New System.Drawing.Size(72, 16)
		Me.LinkLabel_EmailCC_Add.TabIndex = 8
		Me.LinkLabel_EmailCC_Add.TabStop = True
		Me.LinkLabel_EmailCC_Add.Text = "Add ..."
		'
		'LinkLabel_EmailCC_Remove
		'
		Me.LinkLabel_EmailCC_Remove.Location = New System.Drawing.Point(392, 224)
		Me.LinkLabel_EmailCC_Remove.Name = "LinkLabel_EmailCC_Remove"
		Me.LinkLabel_EmailCC_Remove.Size = New System.Drawing.Size(72, 16)
		Me.LinkLabel_EmailCC_Remove.TabIndex = 9
		Me.LinkLabel_EmailCC_Remove.TabStop = True
		Me.LinkLabel_EmailCC_Remove.Text = "Remove"
		'
		'CheckBoxPro
		'
		Me.CheckBoxPro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CheckBoxPro.Location = New System.Drawing.Point(96, 80)
		Me.CheckBoxPro.Name = "CheckBoxPro"
		Me.CheckBoxPro.Size = New System.Drawing.Size(144, 20)
		Me.CheckBoxPro.TabIndex = 13
		Me.CheckBoxPro.Text = "Enable Pro Features"
		'
		'FormAdmin_Users_Edit
		'
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(634, 488)
		Me.Controls.Add(Me.CheckBoxPro)
		Me.Controls.Add(Me.LinkLabel_EmailCC_Remove)
		Me.Controls.Add(Me.LinkLabel_EmailCC_Add)
		Me.Controls.Add(Me.ListViewEmailExtra)
		Me.Controls.Add(Me.Label20)
		Me.Controls.Add(Me.ComboBoxLocalArea)
		Me.Controls.Add(Me.Label19)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.btnShowPassword)
		Me.Controls.Add(Me.Label_LASTON)
		Me.Controls.Add(Me.TabControl1)
		Me.Controls.Add(Me.CheckBoxEMailNotifications)
		Me.Controls.Add(Me.CheckBoxAllowed)
		Me.Controls.Add(Me.txtEMail)
		Me.Controls.Add(Me.txtPassword)
		Me.Controls.Add(Me.txtAccount)
		Me.Controls.Add(Me.Label14)
		Me.Controls.Add(Me.ComboBoxIngroup)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FormAdmin_Users_Edit"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "User Profile"
		Me.TabControl1.ResumeLayout(False)
		Me.TabPage_Contact.ResumeLayout(False)
		Me.TabPage_Locator.ResumeLayout(False)
		CType(Me.NumericUpDownOpenTicketLimit, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TabPage_Remarks.ResumeLayout(False)
		Me.Panel1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
