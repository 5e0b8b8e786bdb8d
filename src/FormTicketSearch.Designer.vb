Partial Public Class FormTicketSearch
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents txtWorkType As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents ComboBox_Member As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_WorkDate As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker_WorkDate_TO As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker_WorkDate_FROM As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtTicket As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtStreet As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label_PLACE As System.Windows.Forms.Label
    Friend WithEvents txtDoneFor As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtCallerPhone As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtCaller As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_County As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_TicketPriority As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_TicketType As System.Windows.Forms.ComboBox
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents btnCheckAllColumns As System.Windows.Forms.Button
    Friend WithEvents btnUnCheckAllColumns As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ListViewColumns As System.Windows.Forms.ListView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_Center As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_Locator As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_Response As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_Received As System.Windows.Forms.CheckBox
    Friend WithEvents DateTimePicker_Received_TO As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker_Received_FROM As System.Windows.Forms.DateTimePicker
    Friend WithEvents Panel_TOP As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtSubdivision As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox_Updated As System.Windows.Forms.CheckBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker_Updated_TO As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker_Updated_FROM As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_UpdatedBy As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_Place As System.Windows.Forms.ComboBox
    Friend WithEvents Panel_GRIDS As System.Windows.Forms.Panel
    Friend WithEvents txtGrids4 As System.Windows.Forms.TextBox
    Friend WithEvents txtGrids3 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtGrids2 As System.Windows.Forms.TextBox
    Friend WithEvents txtGrids1 As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ComboBoxDB As System.Windows.Forms.ComboBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormTicketSearch))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Panel_GRIDS = New System.Windows.Forms.Panel
        Me.txtGrids4 = New System.Windows.Forms.TextBox
        Me.txtGrids3 = New System.Windows.Forms.TextBox
        Me.txtGrids2 = New System.Windows.Forms.TextBox
        Me.txtGrids1 = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.ComboBox_Place = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.ComboBox_UpdatedBy = New System.Windows.Forms.ComboBox
        Me.CheckBox_Updated = New System.Windows.Forms.CheckBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.DateTimePicker_Updated_TO = New System.Windows.Forms.DateTimePicker
        Me.DateTimePicker_Updated_FROM = New System.Windows.Forms.DateTimePicker
        Me.ComboBox_Response = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.ComboBox_Locator = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.ComboBox_Center = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSubdivision = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtWorkType = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtLocation = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.btnReset = New System.Windows.Forms.Button
        Me.ComboBox_Member = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.CheckBox_WorkDate = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.DateTimePicker_WorkDate_TO = New System.Windows.Forms.DateTimePicker
        Me.DateTimePicker_WorkDate_FROM = New System.Windows.Forms.DateTimePicker
        Me.CheckBox_Received = New System.Windows.Forms.CheckBox
        Me.txtTicket = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtStreet = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label_PLACE = New System.Windows.Forms.Label
        Me.txtDoneFor = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtCallerPhone = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtCaller = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtCompany = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ComboBox_County = New System.Windows.Forms.ComboBox
        Me.ComboBox_TicketPriority = New System.Windows.Forms.ComboBox
        Me.ComboBox_TicketType = New System.Windows.Forms.ComboBox
        Me.Label88 = New System.Windows.Forms.Label
        Me.Label86 = New System.Windows.Forms.Label
        Me.Label85 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.DateTimePicker_Received_TO = New System.Windows.Forms.DateTimePicker
        Me.DateTimePicker_Received_FROM = New System.Windows.Forms.DateTimePicker
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.btnCheckAllColumns = New System.Windows.Forms.Button
        Me.btnUnCheckAllColumns = New System.Windows.Forms.Button
        Me.Label15 = New System.Windows.Forms.Label
        Me.ListViewColumns = New System.Windows.Forms.ListView
        Me.Panel_TOP = New System.Windows.Forms.Panel
        Me.Label13 = New System.Windows.Forms.Label
        Me.btnSearch = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.ComboBoxDB = New System.Windows.Forms.ComboBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel_GRIDS.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel_TOP.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(0, 72)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(634, 376)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ComboBoxDB)
        Me.TabPage1.Controls.Add(Me.PictureBox2)
        Me.TabPage1.Controls.Add(Me.Panel_GRIDS)
        Me.TabPage1.Controls.Add(Me.ComboBox_Place)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.ComboBox_UpdatedBy)
        Me.TabPage1.Controls.Add(Me.CheckBox_Updated)
        Me.TabPage1.Controls.Add(Me.Label17)
        Me.TabPage1.Controls.Add(Me.DateTimePicker_Updated_TO)
        Me.TabPage1.Controls.Add(Me.DateTimePicker_Updated_FROM)
        Me.TabPage1.Controls.Add(Me.ComboBox_Response)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.ComboBox_Locator)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.ComboBox_Center)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtSubdivision)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.txtWorkType)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.txtLocation)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.ComboBox_Member)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.CheckBox_WorkDate)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.DateTimePicker_WorkDate_TO)
        Me.TabPage1.Controls.Add(Me.DateTimePicker_WorkDate_FROM)
        Me.TabPage1.Controls.Add(Me.CheckBox_Received)
        Me.TabPage1.Controls.Add(Me.txtTicket)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.txtStreet)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.Label_PLACE)
        Me.TabPage1.Controls.Add(Me.txtDoneFor)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.txtCallerPhone)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.txtCaller)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.txtCompany)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.ComboBox_County)
        Me.TabPage1.Controls.Add(Me.ComboBox_TicketPriority)
        Me.TabPage1.Controls.Add(Me.ComboBox_TicketType)
        Me.TabPage1.Controls.Add(Me.Label88)
        Me.TabPage1.Controls.Add(Me.Label86)
        Me.TabPage1.Controls.Add(Me.Label85)
        Me.TabPage1.Controls.Add(Me.Label33)
        Me.TabPage1.Controls.Add(Me.DateTimePicker_Received_TO)
        Me.TabPage1.Controls.Add(Me.DateTimePicker_Received_FROM)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(626, 350)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Search Criteria"
        '
        'Panel_GRIDS
        '
        Me.Panel_GRIDS.BackColor = System.Drawing.Color.NavajoWhite
        Me.Panel_GRIDS.Controls.Add(Me.txtGrids4)
        Me.Panel_GRIDS.Controls.Add(Me.txtGrids3)
        Me.Panel_GRIDS.Controls.Add(Me.txtGrids2)
        Me.Panel_GRIDS.Controls.Add(Me.txtGrids1)
        Me.Panel_GRIDS.Controls.Add(Me.Label19)
        Me.Panel_GRIDS.Location = New System.Drawing.Point(16, 144)
        Me.Panel_GRIDS.Name = "Panel_GRIDS"
        Me.Panel_GRIDS.Size = New System.Drawing.Size(584, 24)
        Me.Panel_GRIDS.TabIndex = 5
        '
        'txtGrids4
        '
        Me.txtGrids4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtGrids4.Location = New System.Drawing.Point(416, 0)
        Me.txtGrids4.MaxLength = 18
        Me.txtGrids4.Name = "txtGrids4"
        Me.txtGrids4.Size = New System.Drawing.Size(104, 20)
        Me.txtGrids4.TabIndex = 4
        Me.txtGrids4.Text = ""
        '
        'txtGrids3
        '
        Me.txtGrids3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtGrids3.Location = New System.Drawing.Point(304, 0)
        Me.txtGrids3.MaxLength = 18
        Me.txtGrids3.Name = "txtGrids3"
        Me.txtGrids3.Size = New System.Drawing.Size(104, 20)
        Me.txtGrids3.TabIndex = 3
        Me.txtGrids3.Text = ""
        '
        'txtGrids2
        '
        Me.txtGrids2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtGrids2.Location = New System.Drawing.Point(192, 0)
        Me.txtGrids2.MaxLength = 18
        Me.txtGrids2.Name = "txtGrids2"
        Me.txtGrids2.Size = New System.Drawing.Size(104, 20)
        Me.txtGrids2.TabIndex = 2
        Me.txtGrids2.Text = ""
        '
        'txtGrids1
        '
        Me.txtGrids1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtGrids1.Location = New System.Drawing.Point(80, 0)
        Me.txtGrids1.MaxLength = 18
        Me.txtGrids1.Name = "txtGrids1"
        Me.txtGrids1.Size = New System.Drawing.Size(104, 20)
        Me.txtGrids1.TabIndex = 1
        Me.txtGrids1.Text = ""
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(0, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(72, 20)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Grids"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBox_Place
        '
        Me.ComboBox_Place.Location = New System.Drawing.Point(96, 256)
        Me.ComboBox_Place.MaxDropDownItems = 24
        Me.ComboBox_Place.MaxLength = 40
        Me.ComboBox_Place.Name = "ComboBox_Place"
        Me.ComboBox_Place.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox_Place.TabIndex = 13
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(456, 64)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(24, 24)
        Me.Label18.TabIndex = 43
        Me.Label18.Text = "by"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboBox_UpdatedBy
        '
        Me.ComboBox_UpdatedBy.Location = New System.Drawing.Point(488, 64)
        Me.ComboBox_UpdatedBy.MaxDropDownItems = 16
        Me.ComboBox_UpdatedBy.MaxLength = 12
        Me.ComboBox_UpdatedBy.Name = "ComboBox_UpdatedBy"
        Me.ComboBox_UpdatedBy.Size = New System.Drawing.Size(128, 21)
        Me.ComboBox_UpdatedBy.Sorted = True
        Me.ComboBox_UpdatedBy.TabIndex = 44
        '
        'CheckBox_Updated
        '
        Me.CheckBox_Updated.Location = New System.Drawing.Point(16, 64)
        Me.CheckBox_Updated.Name = "CheckBox_Updated"
        Me.CheckBox_Updated.Size = New System.Drawing.Size(80, 24)
        Me.CheckBox_Updated.TabIndex = 39
        Me.CheckBox_Updated.Text = "Updated"
        Me.CheckBox_Updated.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(264, 64)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(24, 24)
        Me.Label17.TabIndex = 41
        Me.Label17.Text = "To"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DateTimePicker_Updated_TO
        '
        Me.DateTimePicker_Updated_TO.CustomFormat = "ddd, MMM d, yyyy"
        Me.DateTimePicker_Updated_TO.Enabled = False
        Me.DateTimePicker_Updated_TO.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker_Updated_TO.Location = New System.Drawing.Point(296, 64)
        Me.DateTimePicker_Updated_TO.Name = "DateTimePicker_Updated_TO"
        Me.DateTimePicker_Updated_TO.Size = New System.Drawing.Size(160, 20)
        Me.DateTimePicker_Updated_TO.TabIndex = 42
        Me.DateTimePicker_Updated_TO.Value = New Date(2050, 1, 1, 0, 0, 0, 0)
        '
        'DateTimePicker_Updated_FROM
        '
        Me.DateTimePicker_Updated_FROM.CustomFormat = "ddd, MMM d, yyyy"
        Me.DateTimePicker_Updated_FROM.Enabled = False
        Me.DateTimePicker_Updated_FROM.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker_Updated_FROM.Location = New System.Drawing.Point(96, 64)
        Me.DateTimePicker_Updated_FROM.Name = "DateTimePicker_Updated_FROM"
        Me.DateTimePicker_Updated_FROM.Size = New System.Drawing.Size(160, 20)
        Me.DateTimePicker_Updated_FROM.TabIndex = 40
        Me.DateTimePicker_Updated_FROM.Value = New Date(1990, 1, 1, 0, 0, 0, 0)
        '
        'ComboBox_Response
        '
        Me.ComboBox_Response.Location = New System.Drawing.Point(96, 200)
        Me.ComboBox_Response.MaxDropDownItems = 24
        Me.ComboBox_Response.MaxLength = 16
        Me.ComboBox_Response.Name = "ComboBox_Response"
        Me.ComboBox_Response.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox_Response.TabIndex = 9
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(24, 200)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 20)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Response"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBox_Locator
        '
        Me.ComboBox_Locator.Location = New System.Drawing.Point(96, 176)
        Me.ComboBox_Locator.MaxDropDownItems = 24
        Me.ComboBox_Locator.MaxLength = 16
        Me.ComboBox_Locator.Name = "ComboBox_Locator"
        Me.ComboBox_Locator.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox_Locator.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(24, 176)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 20)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Locator"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBox_Center
        '
        Me.ComboBox_Center.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Center.Location = New System.Drawing.Point(96, 96)
        Me.ComboBox_Center.MaxDropDownItems = 24
        Me.ComboBox_Center.Name = "ComboBox_Center"
        Me.ComboBox_Center.Size = New System.Drawing.Size(280, 21)
        Me.ComboBox_Center.TabIndex = 46
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 20)
        Me.Label2.TabIndex = 45
        Me.Label2.Text = "Center"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSubdivision
        '
        Me.txtSubdivision.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSubdivision.Location = New System.Drawing.Point(96, 280)
        Me.txtSubdivision.MaxLength = 50
        Me.txtSubdivision.Name = "txtSubdivision"
        Me.txtSubdivision.Size = New System.Drawing.Size(176, 20)
        Me.txtSubdivision.TabIndex = 15
        Me.txtSubdivision.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 280)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 20)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Subdivision"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtWorkType
        '
        Me.txtWorkType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtWorkType.Location = New System.Drawing.Point(408, 296)
        Me.txtWorkType.MaxLength = 80
        Me.txtWorkType.Name = "txtWorkType"
        Me.txtWorkType.Size = New System.Drawing.Size(176, 20)
        Me.txtWorkType.TabIndex = 29
        Me.txtWorkType.Text = ""
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(336, 296)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(64, 20)
        Me.Label16.TabIndex = 28
        Me.Label16.Text = "Work Type"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLocation
        '
        Me.txtLocation.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLocation.Location = New System.Drawing.Point(408, 272)
        Me.txtLocation.MaxLength = 40
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(176, 20)
        Me.txtLocation.TabIndex = 27
        Me.txtLocation.Text = ""
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(336, 272)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(64, 20)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = "Location"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnReset
        '
        Me.btnReset.BackColor = System.Drawing.SystemColors.Control
        Me.btnReset.Location = New System.Drawing.Point(472, 16)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(64, 24)
        Me.btnReset.TabIndex = 30
        Me.btnReset.Text = "&Reset"
        '
        'ComboBox_Member
        '
        Me.ComboBox_Member.Location = New System.Drawing.Point(488, 96)
        Me.ComboBox_Member.MaxDropDownItems = 24
        Me.ComboBox_Member.MaxLength = 16
        Me.ComboBox_Member.Name = "ComboBox_Member"
        Me.ComboBox_Member.Size = New System.Drawing.Size(128, 21)
        Me.ComboBox_Member.TabIndex = 48
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(416, 96)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(64, 20)
        Me.Label14.TabIndex = 47
        Me.Label14.Text = "Member"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBox_WorkDate
        '
        Me.CheckBox_WorkDate.Location = New System.Drawing.Point(16, 40)
        Me.CheckBox_WorkDate.Name = "CheckBox_WorkDate"
        Me.CheckBox_WorkDate.Size = New System.Drawing.Size(80, 24)
        Me.CheckBox_WorkDate.TabIndex = 35
        Me.CheckBox_WorkDate.Text = "Work Date"
        Me.CheckBox_WorkDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(264, 40)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 24)
        Me.Label12.TabIndex = 37
        Me.Label12.Text = "To"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DateTimePicker_WorkDate_TO
        '
        Me.DateTimePicker_WorkDate_TO.CustomFormat = "ddd, MMM d, yyyy"
        Me.DateTimePicker_WorkDate_TO.Enabled = False
        Me.DateTimePicker_WorkDate_TO.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker_WorkDate_TO.Location = New System.Drawing.Point(296, 40)
        Me.DateTimePicker_WorkDate_TO.Name = "DateTimePicker_WorkDate_TO"
        Me.DateTimePicker_WorkDate_TO.Size = New System.Drawing.Size(160, 20)
        Me.DateTimePicker_WorkDate_TO.TabIndex = 38
        Me.DateTimePicker_WorkDate_TO.Value = New Date(2050, 1, 1, 0, 0, 0, 0)
        '
        'DateTimePicker_WorkDate_FROM
        '
        Me.DateTimePicker_WorkDate_FROM.CustomFormat = "ddd, MMM d, yyyy"
        Me.DateTimePicker_WorkDate_FROM.Enabled = False
        Me.DateTimePicker_WorkDate_FROM.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker_WorkDate_FROM.Location = New System.Drawing.Point(96, 40)
        Me.DateTimePicker_WorkDate_FROM.Name = "DateTimePicker_WorkDate_FROM"
        Me.DateTimePicker_WorkDate_FROM.Size = New System.Drawing.Size(160, 20)
        Me.DateTimePicker_WorkDate_FROM.TabIndex = 36
        Me.DateTimePicker_WorkDate_FROM.Value = New Date(1990, 1, 1, 0, 0, 0, 0)
        '
        'CheckBox_Received
        '
        Me.CheckBox_Received.Location = New System.Drawing.Point(16, 16)
        Me.CheckBox_Received.Name = "CheckBox_Received"
        Me.CheckBox_Received.Size = New System.Drawing.Size(80, 24)
        Me.CheckBox_Received.TabIndex = 31
        Me.CheckBox_Received.Text = "Received"
        Me.CheckBox_Received.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTicket
        '
        Me.txtTicket.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtTicket.Location = New System.Drawing.Point(96, 120)
        Me.txtTicket.MaxLength = 24
        Me.txtTicket.Name = "txtTicket"
        Me.txtTicket.Size = New System.Drawing.Size(96, 20)
        Me.txtTicket.TabIndex = 0
        Me.txtTicket.Text = ""
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(24, 120)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 20)
        Me.Label10.TabIndex = 49
        Me.Label10.Text = "Ticket"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtStreet
        '
        Me.txtStreet.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtStreet.Location = New System.Drawing.Point(96, 304)
        Me.txtStreet.MaxLength = 80
        Me.txtStreet.Name = "txtStreet"
        Me.txtStreet.Size = New System.Drawing.Size(176, 20)
        Me.txtStreet.TabIndex = 17
        Me.txtStreet.Text = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(24, 304)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 20)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Street"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_PLACE
        '
        Me.Label_PLACE.Location = New System.Drawing.Point(24, 256)
        Me.Label_PLACE.Name = "Label_PLACE"
        Me.Label_PLACE.Size = New System.Drawing.Size(64, 20)
        Me.Label_PLACE.TabIndex = 12
        Me.Label_PLACE.Text = "Place"
        Me.Label_PLACE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDoneFor
        '
        Me.txtDoneFor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDoneFor.Location = New System.Drawing.Point(408, 248)
        Me.txtDoneFor.MaxLength = 80
        Me.txtDoneFor.Name = "txtDoneFor"
        Me.txtDoneFor.Size = New System.Drawing.Size(176, 20)
        Me.txtDoneFor.TabIndex = 25
        Me.txtDoneFor.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(336, 248)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 20)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Done For"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCallerPhone
        '
        Me.txtCallerPhone.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCallerPhone.Location = New System.Drawing.Point(408, 224)
        Me.txtCallerPhone.MaxLength = 32
        Me.txtCallerPhone.Name = "txtCallerPhone"
        Me.txtCallerPhone.Size = New System.Drawing.Size(176, 20)
        Me.txtCallerPhone.TabIndex = 23
        Me.txtCallerPhone.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(320, 224)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 20)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Caller Phone"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCaller
        '
        Me.txtCaller.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCaller.Location = New System.Drawing.Point(408, 200)
        Me.txtCaller.MaxLength = 50
        Me.txtCaller.Name = "txtCaller"
        Me.txtCaller.Size = New System.Drawing.Size(176, 20)
        Me.txtCaller.TabIndex = 21
        Me.txtCaller.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(336, 200)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 20)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Caller"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCompany
        '
        Me.txtCompany.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCompany.Location = New System.Drawing.Point(408, 176)
        Me.txtCompany.MaxLength = 40
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(176, 20)
        Me.txtCompany.TabIndex = 19
        Me.txtCompany.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(336, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 20)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Company"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBox_County
        '
        Me.ComboBox_County.Location = New System.Drawing.Point(96, 232)
        Me.ComboBox_County.MaxDropDownItems = 24
        Me.ComboBox_County.MaxLength = 40
        Me.ComboBox_County.Name = "ComboBox_County"
        Me.ComboBox_County.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox_County.TabIndex = 11
        '
        'ComboBox_TicketPriority
        '
        Me.ComboBox_TicketPriority.Location = New System.Drawing.Point(488, 120)
        Me.ComboBox_TicketPriority.MaxDropDownItems = 16
        Me.ComboBox_TicketPriority.MaxLength = 12
        Me.ComboBox_TicketPriority.Name = "ComboBox_TicketPriority"
        Me.ComboBox_TicketPriority.Size = New System.Drawing.Size(72, 21)
        Me.ComboBox_TicketPriority.Sorted = True
        Me.ComboBox_TicketPriority.TabIndex = 4
        '
        'ComboBox_TicketType
        '
        Me.ComboBox_TicketType.Location = New System.Drawing.Point(304, 120)
        Me.ComboBox_TicketType.MaxDropDownItems = 16
        Me.ComboBox_TicketType.MaxLength = 16
        Me.ComboBox_TicketType.Name = "ComboBox_TicketType"
        Me.ComboBox_TicketType.Size = New System.Drawing.Size(72, 21)
        Me.ComboBox_TicketType.Sorted = True
        Me.ComboBox_TicketType.TabIndex = 2
        '
        'Label88
        '
        Me.Label88.Location = New System.Drawing.Point(24, 232)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(64, 20)
        Me.Label88.TabIndex = 10
        Me.Label88.Text = "County"
        Me.Label88.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label86
        '
        Me.Label86.Location = New System.Drawing.Point(432, 120)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(48, 20)
        Me.Label86.TabIndex = 3
        Me.Label86.Text = "Priority"
        Me.Label86.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label85
        '
        Me.Label85.Location = New System.Drawing.Point(264, 120)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(32, 20)
        Me.Label85.TabIndex = 1
        Me.Label85.Text = "Type"
        Me.Label85.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(264, 16)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(24, 24)
        Me.Label33.TabIndex = 33
        Me.Label33.Text = "To"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DateTimePicker_Received_TO
        '
        Me.DateTimePicker_Received_TO.CustomFormat = "ddd, MMM d, yyyy"
        Me.DateTimePicker_Received_TO.Enabled = False
        Me.DateTimePicker_Received_TO.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker_Received_TO.Location = New System.Drawing.Point(296, 16)
        Me.DateTimePicker_Received_TO.Name = "DateTimePicker_Received_TO"
        Me.DateTimePicker_Received_TO.Size = New System.Drawing.Size(160, 20)
        Me.DateTimePicker_Received_TO.TabIndex = 34
        Me.DateTimePicker_Received_TO.Value = New Date(2050, 1, 1, 0, 0, 0, 0)
        '
        'DateTimePicker_Received_FROM
        '
        Me.DateTimePicker_Received_FROM.CustomFormat = "ddd, MMM d, yyyy"
        Me.DateTimePicker_Received_FROM.Enabled = False
        Me.DateTimePicker_Received_FROM.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePicker_Received_FROM.Location = New System.Drawing.Point(96, 16)
        Me.DateTimePicker_Received_FROM.Name = "DateTimePicker_Received_FROM"
        Me.DateTimePicker_Received_FROM.Size = New System.Drawing.Size(160, 20)
        Me.DateTimePicker_Received_FROM.TabIndex = 32
        Me.DateTimePicker_Received_FROM.Value = New Date(1990, 1, 1, 0, 0, 0, 0)
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.btnCheckAllColumns)
        Me.TabPage2.Controls.Add(Me.btnUnCheckAllColumns)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.ListViewColumns)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(626, 342)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Output Columns"
        Me.TabPage2.Visible = False
        '
        'btnCheckAllColumns
        '
        Me.btnCheckAllColumns.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCheckAllColumns.Location = New System.Drawing.Point(544, 8)
        Me.btnCheckAllColumns.Name = "btnCheckAllColumns"
        Me.btnCheckAllColumns.Size = New System.Drawing.Size(72, 24)
        Me.btnCheckAllColumns.TabIndex = 95
        Me.btnCheckAllColumns.Text = "&Check All"
        '
        'btnUnCheckAllColumns
        '
        Me.btnUnCheckAllColumns.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUnCheckAllColumns.Location = New System.Drawing.Point(456, 8)
        Me.btnUnCheckAllColumns.Name = "btnUnCheckAllColumns"
        Me.btnUnCheckAllColumns.Size = New System.Drawing.Size(80, 24)
        Me.btnUnCheckAllColumns.TabIndex = 94
        Me.btnUnCheckAllColumns.Text = "&Uncheck All"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(16, 8)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(424, 24)
        Me.Label15.TabIndex = 51
        Me.Label15.Text = "Select the output columns to display.  Ticket Number is always displayed first."
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ListViewColumns
        '
        Me.ListViewColumns.CheckBoxes = True
        Me.ListViewColumns.FullRowSelect = True
        Me.ListViewColumns.GridLines = True
        Me.ListViewColumns.HideSelection = False
        Me.ListViewColumns.Location = New System.Drawing.Point(8, 40)
        Me.ListViewColumns.MultiSelect = False
        Me.ListViewColumns.Name = "ListViewColumns"
        Me.ListViewColumns.Size = New System.Drawing.Size(608, 280)
        Me.ListViewColumns.TabIndex = 50
        Me.ListViewColumns.View = System.Windows.Forms.View.List
        '
        'Panel_TOP
        '
        Me.Panel_TOP.BackColor = System.Drawing.Color.White
        Me.Panel_TOP.Controls.Add(Me.Label13)
        Me.Panel_TOP.Controls.Add(Me.btnSearch)
        Me.Panel_TOP.Controls.Add(Me.PictureBox1)
        Me.Panel_TOP.Controls.Add(Me.btnReset)
        Me.Panel_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_TOP.Name = "Panel_TOP"
        Me.Panel_TOP.Size = New System.Drawing.Size(634, 64)
        Me.Panel_TOP.TabIndex = 2
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(80, 9)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(368, 47)
        Me.Label13.TabIndex = 44
        Me.Label13.Text = "Enter the Ticket Search criteria.  Click the Reset button to reset the search to " & _
            "default values.  Optionally, select the output columns to display."
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.SystemColors.Control
        Me.btnSearch.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearch.Location = New System.Drawing.Point(552, 9)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(72, 32)
        Me.btnSearch.TabIndex = 43
        Me.btnSearch.Text = "&Search"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(16, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(43, 42)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(472, 8)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 50
        Me.PictureBox2.TabStop = False
        '
        'ComboBoxDB
        '
        Me.ComboBoxDB.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBoxDB.Location = New System.Drawing.Point(528, 16)
        Me.ComboBoxDB.Name = "ComboBoxDB"
        Me.ComboBoxDB.Size = New System.Drawing.Size(88, 21)
        Me.ComboBoxDB.TabIndex = 51
        '
        'FormTicketSearch
        '
        Me.AcceptButton = Me.btnSearch
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(634, 448)
        Me.Controls.Add(Me.Panel_TOP)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormTicketSearch"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ticket Search"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel_GRIDS.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.Panel_TOP.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
