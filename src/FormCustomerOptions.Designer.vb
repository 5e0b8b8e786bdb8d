Partial Class FormCustomerOptions
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage_General As System.Windows.Forms.TabPage
    Friend WithEvents CheckBox_EOD_REPORT_MAIL As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_EOD_AUDIT_MAIL As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage_EMER As System.Windows.Forms.TabPage
    Friend WithEvents CheckBox_EMER_AutoAssign As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_EMER_AutoAssign As System.Windows.Forms.ComboBox
    Friend WithEvents btnEMAIL_Add As System.Windows.Forms.Button
    Friend WithEvents btnEMAIL_Remove As System.Windows.Forms.Button
    Friend WithEvents ListView_EMAIL As System.Windows.Forms.ListView
    Friend WithEvents TabPage_Locator As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_LOC_SHOW_ALL_RESP As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_LOC_CAN_VIEW_OTHER As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_LOC_CAN_RESPOND_ANY As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_LOC_CAN_REASSIGN As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_LOC_REASSIGN_MAIL As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_OP_CAN_EDIT_LOC As System.Windows.Forms.CheckBox
    Friend WithEvents txtDEFAULT_LOCAL_AREA_NAME As System.Windows.Forms.TextBox
    Friend WithEvents TabPage_Responses As System.Windows.Forms.TabPage
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_WORK_DONE_TYPE As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_WORK_DONE_FEET As System.Windows.Forms.CheckBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_WORK_DONE_COUNT As System.Windows.Forms.CheckBox
    Friend WithEvents txtWORK_DONE_TYPE_LABEL As System.Windows.Forms.TextBox
    Friend WithEvents txtWORK_DONE_FEET_LABEL As System.Windows.Forms.TextBox
    Friend WithEvents txtWORK_DONE_COUNT_LABEL As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox_OP_SEE_DEFAULT_LOCAL_AREA As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage_UserMapLayers As System.Windows.Forms.TabPage
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtUserMapLayersFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnAddUserMapLayer As System.Windows.Forms.Button
    Friend WithEvents btnDeleteUserMapLayer As System.Windows.Forms.Button
    Friend WithEvents ListView_UserMapLayers As System.Windows.Forms.ListView
    Friend WithEvents btnBrowseUserMapLayers As System.Windows.Forms.Button
    Friend WithEvents CheckBox_USER_MAP_LAYERS_ENABLED As System.Windows.Forms.CheckBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnEditUserMapLayer As System.Windows.Forms.Button
    Friend WithEvents btnEMAIL_Edit As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_OVERDUE_EMAIL_NOTIFY_ADMIN As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_OVERDUE_EMAIL_NOTIFY_OPER As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_OVERDUE_EMAIL_NOTIFY_LOC As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage_General = New System.Windows.Forms.TabPage
        Me.CheckBox_OP_SEE_DEFAULT_LOCAL_AREA = New System.Windows.Forms.CheckBox
        Me.txtDEFAULT_LOCAL_AREA_NAME = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.CheckBox_OP_CAN_EDIT_LOC = New System.Windows.Forms.CheckBox
        Me.CheckBox_EOD_AUDIT_MAIL = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CheckBox_EOD_REPORT_MAIL = New System.Windows.Forms.CheckBox
        Me.TabPage_EMER = New System.Windows.Forms.TabPage
        Me.btnEMAIL_Edit = New System.Windows.Forms.Button
        Me.btnEMAIL_Remove = New System.Windows.Forms.Button
        Me.btnEMAIL_Add = New System.Windows.Forms.Button
        Me.ListView_EMAIL = New System.Windows.Forms.ListView
        Me.ComboBox_EMER_AutoAssign = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.CheckBox_EMER_AutoAssign = New System.Windows.Forms.CheckBox
        Me.TabPage_Locator = New System.Windows.Forms.TabPage
        Me.Label4 = New System.Windows.Forms.Label
        Me.CheckBox_LOC_SHOW_ALL_RESP = New System.Windows.Forms.CheckBox
        Me.CheckBox_LOC_CAN_VIEW_OTHER = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.CheckBox_LOC_CAN_RESPOND_ANY = New System.Windows.Forms.CheckBox
        Me.CheckBox_LOC_CAN_REASSIGN = New System.Windows.Forms.CheckBox
        Me.CheckBox_LOC_REASSIGN_MAIL = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TabPage_Responses = New System.Windows.Forms.TabPage
        Me.txtWORK_DONE_COUNT_LABEL = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.CheckBox_WORK_DONE_COUNT = New System.Windows.Forms.CheckBox
        Me.txtWORK_DONE_FEET_LABEL = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.CheckBox_WORK_DONE_FEET = New System.Windows.Forms.CheckBox
        Me.txtWORK_DONE_TYPE_LABEL = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.CheckBox_WORK_DONE_TYPE = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.TabPage_UserMapLayers = New System.Windows.Forms.TabPage
        Me.btnEditUserMapLayer = New System.Windows.Forms.Button
        Me.btnBrowseUserMapLayers = New System.Windows.Forms.Button
        Me.ListView_UserMapLayers = New System.Windows.Forms.ListView
        Me.btnDeleteUserMapLayer = New System.Windows.Forms.Button
        Me.btnAddUserMapLayer = New System.Windows.Forms.Button
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtUserMapLayersFolder = New System.Windows.Forms.TextBox
        Me.CheckBox_USER_MAP_LAYERS_ENABLED = New System.Windows.Forms.CheckBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.CheckBox_OVERDUE_EMAIL_NOTIFY_ADMIN = New System.Windows.Forms.CheckBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.CheckBox_OVERDUE_EMAIL_NOTIFY_OPER = New System.Windows.Forms.CheckBox
        Me.CheckBox_OVERDUE_EMAIL_NOTIFY_LOC = New System.Windows.Forms.CheckBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage_General.SuspendLayout()
        Me.TabPage_EMER.SuspendLayout()
        Me.TabPage_Locator.SuspendLayout()
        Me.TabPage_Responses.SuspendLayout()
        Me.TabPage_UserMapLayers.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(193, 432)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(273, 432)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "&OK"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage_General)
        Me.TabControl1.Controls.Add(Me.TabPage_EMER)
        Me.TabControl1.Controls.Add(Me.TabPage_Locator)
        Me.TabControl1.Controls.Add(Me.TabPage_Responses)
        Me.TabControl1.Controls.Add(Me.TabPage_UserMapLayers)
        Me.TabControl1.Location = New System.Drawing.Point(4, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(531, 416)
        Me.TabControl1.TabIndex = 16
        '
        'TabPage_General
        '
        Me.TabPage_General.Controls.Add(Me.Label19)
        Me.TabPage_General.Controls.Add(Me.CheckBox_OVERDUE_EMAIL_NOTIFY_LOC)
        Me.TabPage_General.Controls.Add(Me.CheckBox_OVERDUE_EMAIL_NOTIFY_OPER)
        Me.TabPage_General.Controls.Add(Me.Label18)
        Me.TabPage_General.Controls.Add(Me.CheckBox_OVERDUE_EMAIL_NOTIFY_ADMIN)
        Me.TabPage_General.Controls.Add(Me.CheckBox_OP_SEE_DEFAULT_LOCAL_AREA)
        Me.TabPage_General.Controls.Add(Me.txtDEFAULT_LOCAL_AREA_NAME)
        Me.TabPage_General.Controls.Add(Me.Label9)
        Me.TabPage_General.Controls.Add(Me.Label8)
        Me.TabPage_General.Controls.Add(Me.Label7)
        Me.TabPage_General.Controls.Add(Me.CheckBox_OP_CAN_EDIT_LOC)
        Me.TabPage_General.Controls.Add(Me.CheckBox_EOD_AUDIT_MAIL)
        Me.TabPage_General.Controls.Add(Me.Label1)
        Me.TabPage_General.Controls.Add(Me.CheckBox_EOD_REPORT_MAIL)
        Me.TabPage_General.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_General.Name = "TabPage_General"
        Me.TabPage_General.Size = New System.Drawing.Size(523, 390)
        Me.TabPage_General.TabIndex = 0
        Me.TabPage_General.Text = "General"
        '
        'CheckBox_OP_SEE_DEFAULT_LOCAL_AREA
        '
        Me.CheckBox_OP_SEE_DEFAULT_LOCAL_AREA.Location = New System.Drawing.Point(32, 152)
        Me.CheckBox_OP_SEE_DEFAULT_LOCAL_AREA.Name = "CheckBox_OP_SEE_DEFAULT_LOCAL_AREA"
        Me.CheckBox_OP_SEE_DEFAULT_LOCAL_AREA.Size = New System.Drawing.Size(456, 16)
        Me.CheckBox_OP_SEE_DEFAULT_LOCAL_AREA.TabIndex = 5
        Me.CheckBox_OP_SEE_DEFAULT_LOCAL_AREA.Text = "Allow Operators to view Default Local Area (if Local Area of Operator is different)"
        '
        'txtDEFAULT_LOCAL_AREA_NAME
        '
        Me.txtDEFAULT_LOCAL_AREA_NAME.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDEFAULT_LOCAL_AREA_NAME.Location = New System.Drawing.Point(184, 208)
        Me.txtDEFAULT_LOCAL_AREA_NAME.MaxLength = 30
        Me.txtDEFAULT_LOCAL_AREA_NAME.Name = "txtDEFAULT_LOCAL_AREA_NAME"
        Me.txtDEFAULT_LOCAL_AREA_NAME.Size = New System.Drawing.Size(120, 20)
        Me.txtDEFAULT_LOCAL_AREA_NAME.TabIndex = 8
        Me.txtDEFAULT_LOCAL_AREA_NAME.Text = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 208)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(160, 20)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Name of Default Local Area"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label8.Location = New System.Drawing.Point(16, 184)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(392, 16)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Local Areas"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(16, 104)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(392, 16)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Operators"
        '
        'CheckBox_OP_CAN_EDIT_LOC
        '
        Me.CheckBox_OP_CAN_EDIT_LOC.Location = New System.Drawing.Point(32, 128)
        Me.CheckBox_OP_CAN_EDIT_LOC.Name = "CheckBox_OP_CAN_EDIT_LOC"
        Me.CheckBox_OP_CAN_EDIT_LOC.Size = New System.Drawing.Size(392, 16)
        Me.CheckBox_OP_CAN_EDIT_LOC.TabIndex = 4
        Me.CheckBox_OP_CAN_EDIT_LOC.Text = "Allow Operators to Edit Locator Account Settings"
        '
        'CheckBox_EOD_AUDIT_MAIL
        '
        Me.CheckBox_EOD_AUDIT_MAIL.Location = New System.Drawing.Point(32, 64)
        Me.CheckBox_EOD_AUDIT_MAIL.Name = "CheckBox_EOD_AUDIT_MAIL"
        Me.CheckBox_EOD_AUDIT_MAIL.Size = New System.Drawing.Size(392, 16)
        Me.CheckBox_EOD_AUDIT_MAIL.TabIndex = 2
        Me.CheckBox_EOD_AUDIT_MAIL.Text = "E-Mail Call-Center EOD Audit Reports to Administrators"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(392, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "End Of Day (EOD)"
        '
        'CheckBox_EOD_REPORT_MAIL
        '
        Me.CheckBox_EOD_REPORT_MAIL.Location = New System.Drawing.Point(32, 40)
        Me.CheckBox_EOD_REPORT_MAIL.Name = "CheckBox_EOD_REPORT_MAIL"
        Me.CheckBox_EOD_REPORT_MAIL.Size = New System.Drawing.Size(392, 16)
        Me.CheckBox_EOD_REPORT_MAIL.TabIndex = 1
        Me.CheckBox_EOD_REPORT_MAIL.Text = "E-Mail WebTMS EOD Reports to Administrators"
        '
        'TabPage_EMER
        '
        Me.TabPage_EMER.Controls.Add(Me.btnEMAIL_Edit)
        Me.TabPage_EMER.Controls.Add(Me.btnEMAIL_Remove)
        Me.TabPage_EMER.Controls.Add(Me.btnEMAIL_Add)
        Me.TabPage_EMER.Controls.Add(Me.ListView_EMAIL)
        Me.TabPage_EMER.Controls.Add(Me.ComboBox_EMER_AutoAssign)
        Me.TabPage_EMER.Controls.Add(Me.Label6)
        Me.TabPage_EMER.Controls.Add(Me.Label5)
        Me.TabPage_EMER.Controls.Add(Me.CheckBox_EMER_AutoAssign)
        Me.TabPage_EMER.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_EMER.Name = "TabPage_EMER"
        Me.TabPage_EMER.Size = New System.Drawing.Size(523, 390)
        Me.TabPage_EMER.TabIndex = 1
        Me.TabPage_EMER.Text = "Emergency && E-Mail"
        '
        'btnEMAIL_Edit
        '
        Me.btnEMAIL_Edit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEMAIL_Edit.Location = New System.Drawing.Point(376, 104)
        Me.btnEMAIL_Edit.Name = "btnEMAIL_Edit"
        Me.btnEMAIL_Edit.Size = New System.Drawing.Size(64, 24)
        Me.btnEMAIL_Edit.TabIndex = 7
        Me.btnEMAIL_Edit.Text = "&Edit"
        '
        'btnEMAIL_Remove
        '
        Me.btnEMAIL_Remove.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEMAIL_Remove.Location = New System.Drawing.Point(304, 104)
        Me.btnEMAIL_Remove.Name = "btnEMAIL_Remove"
        Me.btnEMAIL_Remove.Size = New System.Drawing.Size(64, 24)
        Me.btnEMAIL_Remove.TabIndex = 6
        Me.btnEMAIL_Remove.Text = "&Remove"
        '
        'btnEMAIL_Add
        '
        Me.btnEMAIL_Add.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEMAIL_Add.Location = New System.Drawing.Point(448, 104)
        Me.btnEMAIL_Add.Name = "btnEMAIL_Add"
        Me.btnEMAIL_Add.Size = New System.Drawing.Size(64, 24)
        Me.btnEMAIL_Add.TabIndex = 5
        Me.btnEMAIL_Add.Text = "&Add .."
        '
        'ListView_EMAIL
        '
        Me.ListView_EMAIL.FullRowSelect = True
        Me.ListView_EMAIL.GridLines = True
        Me.ListView_EMAIL.HideSelection = False
        Me.ListView_EMAIL.Location = New System.Drawing.Point(16, 136)
        Me.ListView_EMAIL.MultiSelect = False
        Me.ListView_EMAIL.Name = "ListView_EMAIL"
        Me.ListView_EMAIL.Size = New System.Drawing.Size(496, 240)
        Me.ListView_EMAIL.TabIndex = 4
        Me.ListView_EMAIL.View = System.Windows.Forms.View.Details
        '
        'ComboBox_EMER_AutoAssign
        '
        Me.ComboBox_EMER_AutoAssign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_EMER_AutoAssign.Enabled = False
        Me.ComboBox_EMER_AutoAssign.Location = New System.Drawing.Point(48, 64)
        Me.ComboBox_EMER_AutoAssign.Name = "ComboBox_EMER_AutoAssign"
        Me.ComboBox_EMER_AutoAssign.Size = New System.Drawing.Size(304, 21)
        Me.ComboBox_EMER_AutoAssign.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(16, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(264, 16)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Supplemental E-Mail Deliveries"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label5.Location = New System.Drawing.Point(16, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(392, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Emergency Auto-Assign"
        '
        'CheckBox_EMER_AutoAssign
        '
        Me.CheckBox_EMER_AutoAssign.Location = New System.Drawing.Point(24, 40)
        Me.CheckBox_EMER_AutoAssign.Name = "CheckBox_EMER_AutoAssign"
        Me.CheckBox_EMER_AutoAssign.Size = New System.Drawing.Size(336, 16)
        Me.CheckBox_EMER_AutoAssign.TabIndex = 1
        Me.CheckBox_EMER_AutoAssign.Text = "Allow Emergency Tickets to be Auto-Assigned"
        '
        'TabPage_Locator
        '
        Me.TabPage_Locator.Controls.Add(Me.Label4)
        Me.TabPage_Locator.Controls.Add(Me.CheckBox_LOC_SHOW_ALL_RESP)
        Me.TabPage_Locator.Controls.Add(Me.CheckBox_LOC_CAN_VIEW_OTHER)
        Me.TabPage_Locator.Controls.Add(Me.Label3)
        Me.TabPage_Locator.Controls.Add(Me.CheckBox_LOC_CAN_RESPOND_ANY)
        Me.TabPage_Locator.Controls.Add(Me.CheckBox_LOC_CAN_REASSIGN)
        Me.TabPage_Locator.Controls.Add(Me.CheckBox_LOC_REASSIGN_MAIL)
        Me.TabPage_Locator.Controls.Add(Me.Label2)
        Me.TabPage_Locator.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Locator.Name = "TabPage_Locator"
        Me.TabPage_Locator.Size = New System.Drawing.Size(523, 390)
        Me.TabPage_Locator.TabIndex = 2
        Me.TabPage_Locator.Text = "Locator"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(40, 184)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(408, 32)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "NOTE: If enabled, Assigned view shows all member response data.  If disabled, then locator only sees those members that are assigned to them."
        '
        'CheckBox_LOC_SHOW_ALL_RESP
        '
        Me.CheckBox_LOC_SHOW_ALL_RESP.Location = New System.Drawing.Point(16, 160)
        Me.CheckBox_LOC_SHOW_ALL_RESP.Name = "CheckBox_LOC_SHOW_ALL_RESP"
        Me.CheckBox_LOC_SHOW_ALL_RESP.Size = New System.Drawing.Size(392, 16)
        Me.CheckBox_LOC_SHOW_ALL_RESP.TabIndex = 6
        Me.CheckBox_LOC_SHOW_ALL_RESP.Text = "Locator can see all ticket response data in Assigned view"
        '
        'CheckBox_LOC_CAN_VIEW_OTHER
        '
        Me.CheckBox_LOC_CAN_VIEW_OTHER.Location = New System.Drawing.Point(16, 136)
        Me.CheckBox_LOC_CAN_VIEW_OTHER.Name = "CheckBox_LOC_CAN_VIEW_OTHER"
        Me.CheckBox_LOC_CAN_VIEW_OTHER.Size = New System.Drawing.Size(392, 16)
        Me.CheckBox_LOC_CAN_VIEW_OTHER.TabIndex = 5
        Me.CheckBox_LOC_CAN_VIEW_OTHER.Text = "Locator can view tickets assigned to other locators"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(40, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(344, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "NOTE: Only affects locators that receive tickets via e-mail"
        '
        'CheckBox_LOC_CAN_RESPOND_ANY
        '
        Me.CheckBox_LOC_CAN_RESPOND_ANY.Location = New System.Drawing.Point(16, 112)
        Me.CheckBox_LOC_CAN_RESPOND_ANY.Name = "CheckBox_LOC_CAN_RESPOND_ANY"
        Me.CheckBox_LOC_CAN_RESPOND_ANY.Size = New System.Drawing.Size(392, 16)
        Me.CheckBox_LOC_CAN_RESPOND_ANY.TabIndex = 4
        Me.CheckBox_LOC_CAN_RESPOND_ANY.Text = "Locator can post responses for members assigned to other locators"
        '
        'CheckBox_LOC_CAN_REASSIGN
        '
        Me.CheckBox_LOC_CAN_REASSIGN.Location = New System.Drawing.Point(16, 88)
        Me.CheckBox_LOC_CAN_REASSIGN.Name = "CheckBox_LOC_CAN_REASSIGN"
        Me.CheckBox_LOC_CAN_REASSIGN.Size = New System.Drawing.Size(392, 16)
        Me.CheckBox_LOC_CAN_REASSIGN.TabIndex = 3
        Me.CheckBox_LOC_CAN_REASSIGN.Text = "Locator can re-assign their tickets to another locator"
        '
        'CheckBox_LOC_REASSIGN_MAIL
        '
        Me.CheckBox_LOC_REASSIGN_MAIL.Location = New System.Drawing.Point(16, 40)
        Me.CheckBox_LOC_REASSIGN_MAIL.Name = "CheckBox_LOC_REASSIGN_MAIL"
        Me.CheckBox_LOC_REASSIGN_MAIL.Size = New System.Drawing.Size(392, 16)
        Me.CheckBox_LOC_REASSIGN_MAIL.TabIndex = 1
        Me.CheckBox_LOC_REASSIGN_MAIL.Text = "Send e-mail notification when ticket(s) re-assigned to another locator"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(16, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(392, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Locator"
        '
        'TabPage_Responses
        '
        Me.TabPage_Responses.Controls.Add(Me.txtWORK_DONE_COUNT_LABEL)
        Me.TabPage_Responses.Controls.Add(Me.Label13)
        Me.TabPage_Responses.Controls.Add(Me.CheckBox_WORK_DONE_COUNT)
        Me.TabPage_Responses.Controls.Add(Me.txtWORK_DONE_FEET_LABEL)
        Me.TabPage_Responses.Controls.Add(Me.Label12)
        Me.TabPage_Responses.Controls.Add(Me.CheckBox_WORK_DONE_FEET)
        Me.TabPage_Responses.Controls.Add(Me.txtWORK_DONE_TYPE_LABEL)
        Me.TabPage_Responses.Controls.Add(Me.Label11)
        Me.TabPage_Responses.Controls.Add(Me.CheckBox_WORK_DONE_TYPE)
        Me.TabPage_Responses.Controls.Add(Me.Label10)
        Me.TabPage_Responses.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Responses.Name = "TabPage_Responses"
        Me.TabPage_Responses.Size = New System.Drawing.Size(523, 390)
        Me.TabPage_Responses.TabIndex = 3
        Me.TabPage_Responses.Text = "Response Data"
        '
        'txtWORK_DONE_COUNT_LABEL
        '
        Me.txtWORK_DONE_COUNT_LABEL.Location = New System.Drawing.Point(40, 176)
        Me.txtWORK_DONE_COUNT_LABEL.Name = "txtWORK_DONE_COUNT_LABEL"
        Me.txtWORK_DONE_COUNT_LABEL.Size = New System.Drawing.Size(112, 20)
        Me.txtWORK_DONE_COUNT_LABEL.TabIndex = 8
        Me.txtWORK_DONE_COUNT_LABEL.Text = ""
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(160, 176)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(104, 20)
        Me.Label13.TabIndex = 9
        Me.Label13.Text = "Input Field Label"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBox_WORK_DONE_COUNT
        '
        Me.CheckBox_WORK_DONE_COUNT.Location = New System.Drawing.Point(16, 152)
        Me.CheckBox_WORK_DONE_COUNT.Name = "CheckBox_WORK_DONE_COUNT"
        Me.CheckBox_WORK_DONE_COUNT.Size = New System.Drawing.Size(392, 16)
        Me.CheckBox_WORK_DONE_COUNT.TabIndex = 7
        Me.CheckBox_WORK_DONE_COUNT.Text = "Collect Number of Facilities Marked"
        '
        'txtWORK_DONE_FEET_LABEL
        '
        Me.txtWORK_DONE_FEET_LABEL.Location = New System.Drawing.Point(40, 120)
        Me.txtWORK_DONE_FEET_LABEL.Name = "txtWORK_DONE_FEET_LABEL"
        Me.txtWORK_DONE_FEET_LABEL.Size = New System.Drawing.Size(112, 20)
        Me.txtWORK_DONE_FEET_LABEL.TabIndex = 5
        Me.txtWORK_DONE_FEET_LABEL.Text = ""
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(160, 120)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(104, 20)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "Input Field Label"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBox_WORK_DONE_FEET
        '
        Me.CheckBox_WORK_DONE_FEET.Location = New System.Drawing.Point(16, 96)
        Me.CheckBox_WORK_DONE_FEET.Name = "CheckBox_WORK_DONE_FEET"
        Me.CheckBox_WORK_DONE_FEET.Size = New System.Drawing.Size(392, 16)
        Me.CheckBox_WORK_DONE_FEET.TabIndex = 4
        Me.CheckBox_WORK_DONE_FEET.Text = "Collect Number of Feet Marked"
        '
        'txtWORK_DONE_TYPE_LABEL
        '
        Me.txtWORK_DONE_TYPE_LABEL.Location = New System.Drawing.Point(40, 64)
        Me.txtWORK_DONE_TYPE_LABEL.Name = "txtWORK_DONE_TYPE_LABEL"
        Me.txtWORK_DONE_TYPE_LABEL.Size = New System.Drawing.Size(112, 20)
        Me.txtWORK_DONE_TYPE_LABEL.TabIndex = 2
        Me.txtWORK_DONE_TYPE_LABEL.Text = ""
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(160, 64)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(144, 20)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "Drop Down Field Label"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBox_WORK_DONE_TYPE
        '
        Me.CheckBox_WORK_DONE_TYPE.Location = New System.Drawing.Point(16, 40)
        Me.CheckBox_WORK_DONE_TYPE.Name = "CheckBox_WORK_DONE_TYPE"
        Me.CheckBox_WORK_DONE_TYPE.Size = New System.Drawing.Size(392, 16)
        Me.CheckBox_WORK_DONE_TYPE.TabIndex = 1
        Me.CheckBox_WORK_DONE_TYPE.Text = "Collect Site Visit Information (Located Property, Site Visit, None)"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label10.Location = New System.Drawing.Point(16, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(392, 16)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Extra Response Data"
        '
        'TabPage_UserMapLayers
        '
        Me.TabPage_UserMapLayers.Controls.Add(Me.btnEditUserMapLayer)
        Me.TabPage_UserMapLayers.Controls.Add(Me.btnBrowseUserMapLayers)
        Me.TabPage_UserMapLayers.Controls.Add(Me.ListView_UserMapLayers)
        Me.TabPage_UserMapLayers.Controls.Add(Me.btnDeleteUserMapLayer)
        Me.TabPage_UserMapLayers.Controls.Add(Me.btnAddUserMapLayer)
        Me.TabPage_UserMapLayers.Controls.Add(Me.Label17)
        Me.TabPage_UserMapLayers.Controls.Add(Me.Label16)
        Me.TabPage_UserMapLayers.Controls.Add(Me.txtUserMapLayersFolder)
        Me.TabPage_UserMapLayers.Controls.Add(Me.CheckBox_USER_MAP_LAYERS_ENABLED)
        Me.TabPage_UserMapLayers.Controls.Add(Me.Label15)
        Me.TabPage_UserMapLayers.Controls.Add(Me.Label14)
        Me.TabPage_UserMapLayers.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_UserMapLayers.Name = "TabPage_UserMapLayers"
        Me.TabPage_UserMapLayers.Size = New System.Drawing.Size(523, 390)
        Me.TabPage_UserMapLayers.TabIndex = 4
        Me.TabPage_UserMapLayers.Text = "User Map Layers"
        '
        'btnEditUserMapLayer
        '
        Me.btnEditUserMapLayer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEditUserMapLayer.Location = New System.Drawing.Point(448, 232)
        Me.btnEditUserMapLayer.Name = "btnEditUserMapLayer"
        Me.btnEditUserMapLayer.Size = New System.Drawing.Size(64, 24)
        Me.btnEditUserMapLayer.TabIndex = 10
        Me.btnEditUserMapLayer.Text = "&Edit"
        '
        'btnBrowseUserMapLayers
        '
        Me.btnBrowseUserMapLayers.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowseUserMapLayers.Location = New System.Drawing.Point(448, 152)
        Me.btnBrowseUserMapLayers.Name = "btnBrowseUserMapLayers"
        Me.btnBrowseUserMapLayers.Size = New System.Drawing.Size(64, 24)
        Me.btnBrowseUserMapLayers.TabIndex = 5
        Me.btnBrowseUserMapLayers.Text = "&Browse"
        '
        'ListView_UserMapLayers
        '
        Me.ListView_UserMapLayers.FullRowSelect = True
        Me.ListView_UserMapLayers.GridLines = True
        Me.ListView_UserMapLayers.HideSelection = False
        Me.ListView_UserMapLayers.Location = New System.Drawing.Point(40, 192)
        Me.ListView_UserMapLayers.MultiSelect = False
        Me.ListView_UserMapLayers.Name = "ListView_UserMapLayers"
        Me.ListView_UserMapLayers.Size = New System.Drawing.Size(400, 184)
        Me.ListView_UserMapLayers.TabIndex = 7
        Me.ListView_UserMapLayers.View = System.Windows.Forms.View.Details
        '
        'btnDeleteUserMapLayer
        '
        Me.btnDeleteUserMapLayer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDeleteUserMapLayer.Location = New System.Drawing.Point(448, 264)
        Me.btnDeleteUserMapLayer.Name = "btnDeleteUserMapLayer"
        Me.btnDeleteUserMapLayer.Size = New System.Drawing.Size(64, 24)
        Me.btnDeleteUserMapLayer.TabIndex = 9
        Me.btnDeleteUserMapLayer.Text = "&Delete"
        '
        'btnAddUserMapLayer
        '
        Me.btnAddUserMapLayer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddUserMapLayer.Location = New System.Drawing.Point(448, 200)
        Me.btnAddUserMapLayer.Name = "btnAddUserMapLayer"
        Me.btnAddUserMapLayer.Size = New System.Drawing.Size(64, 24)
        Me.btnAddUserMapLayer.TabIndex = 8
        Me.btnAddUserMapLayer.Text = "&Add"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(40, 176)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(392, 16)
        Me.Label17.TabIndex = 6
        Me.Label17.Text = "User Map Layers"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(40, 136)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(424, 16)
        Me.Label16.TabIndex = 3
        Me.Label16.Text = "Local Folder on client where User Map Layers are stored"
        '
        'txtUserMapLayersFolder
        '
        Me.txtUserMapLayersFolder.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtUserMapLayersFolder.Location = New System.Drawing.Point(40, 152)
        Me.txtUserMapLayersFolder.Name = "txtUserMapLayersFolder"
        Me.txtUserMapLayersFolder.ReadOnly = True
        Me.txtUserMapLayersFolder.Size = New System.Drawing.Size(400, 20)
        Me.txtUserMapLayersFolder.TabIndex = 4
        Me.txtUserMapLayersFolder.Text = ""
        '
        'CheckBox_USER_MAP_LAYERS_ENABLED
        '
        Me.CheckBox_USER_MAP_LAYERS_ENABLED.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.CheckBox_USER_MAP_LAYERS_ENABLED.Location = New System.Drawing.Point(24, 112)
        Me.CheckBox_USER_MAP_LAYERS_ENABLED.Name = "CheckBox_USER_MAP_LAYERS_ENABLED"
        Me.CheckBox_USER_MAP_LAYERS_ENABLED.Size = New System.Drawing.Size(440, 16)
        Me.CheckBox_USER_MAP_LAYERS_ENABLED.TabIndex = 2
        Me.CheckBox_USER_MAP_LAYERS_ENABLED.Text = "Enable User Map Layers for WebTMS clients"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(16, 40)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(456, 64)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "This option allows you to enable the rendering of custom layers (mapping data) in the client WebTMS mapping.  By setting a mapping folder, you are directing each client application to look in that specific local folder for mapping data.  See the user guide for more information with respect to naming, format and limitations."
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(16, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(456, 16)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "User Map Layers"
        '
        'CheckBox_OVERDUE_EMAIL_NOTIFY_ADMIN
        '
        Me.CheckBox_OVERDUE_EMAIL_NOTIFY_ADMIN.Location = New System.Drawing.Point(32, 312)
        Me.CheckBox_OVERDUE_EMAIL_NOTIFY_ADMIN.Name = "CheckBox_OVERDUE_EMAIL_NOTIFY_ADMIN"
        Me.CheckBox_OVERDUE_EMAIL_NOTIFY_ADMIN.Size = New System.Drawing.Size(392, 16)
        Me.CheckBox_OVERDUE_EMAIL_NOTIFY_ADMIN.TabIndex = 9
        Me.CheckBox_OVERDUE_EMAIL_NOTIFY_ADMIN.Text = "E-Mail Administrator(s) when any tickets are past due"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label18.Location = New System.Drawing.Point(16, 248)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(392, 16)
        Me.Label18.TabIndex = 10
        Me.Label18.Text = "Overdue Ticket Notification E-Mail Alerts"
        '
        'CheckBox_OVERDUE_EMAIL_NOTIFY_OPER
        '
        Me.CheckBox_OVERDUE_EMAIL_NOTIFY_OPER.Location = New System.Drawing.Point(32, 336)
        Me.CheckBox_OVERDUE_EMAIL_NOTIFY_OPER.Name = "CheckBox_OVERDUE_EMAIL_NOTIFY_OPER"
        Me.CheckBox_OVERDUE_EMAIL_NOTIFY_OPER.Size = New System.Drawing.Size(392, 16)
        Me.CheckBox_OVERDUE_EMAIL_NOTIFY_OPER.TabIndex = 11
        Me.CheckBox_OVERDUE_EMAIL_NOTIFY_OPER.Text = "E-Mail Operator(s) when any tickets are past due"
        '
        'CheckBox_OVERDUE_EMAIL_NOTIFY_LOC
        '
        Me.CheckBox_OVERDUE_EMAIL_NOTIFY_LOC.Location = New System.Drawing.Point(32, 360)
        Me.CheckBox_OVERDUE_EMAIL_NOTIFY_LOC.Name = "CheckBox_OVERDUE_EMAIL_NOTIFY_LOC"
        Me.CheckBox_OVERDUE_EMAIL_NOTIFY_LOC.Size = New System.Drawing.Size(392, 16)
        Me.CheckBox_OVERDUE_EMAIL_NOTIFY_LOC.TabIndex = 12
        Me.CheckBox_OVERDUE_EMAIL_NOTIFY_LOC.Text = "E-Mail Locator(s) when any assigned tickets are past due"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(32, 272)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(392, 32)
        Me.Label19.TabIndex = 13
        Me.Label19.Text = "NOTE: Requires a valid e-mail address in the users profile, as well as the Enable Email Delivery option set"
        '
        'FormCustomerOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(538, 464)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCustomerOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "WebTMS Options"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage_General.ResumeLayout(False)
        Me.TabPage_EMER.ResumeLayout(False)
        Me.TabPage_Locator.ResumeLayout(False)
        Me.TabPage_Responses.ResumeLayout(False)
        Me.TabPage_UserMapLayers.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
