Partial Public Class SetupOptions
    Inherits System.Windows.Forms.Form


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage_Options = New System.Windows.Forms.TabPage
        Me.CheckBox_OPT_MaximizeViewTicketWindow = New System.Windows.Forms.CheckBox
        Me.CheckBox_OPT_ClipboardRemove = New System.Windows.Forms.CheckBox
        Me.CheckBox_OPT_AutoCloseAssignDlg = New System.Windows.Forms.CheckBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.CheckBox_OPT_AutoClosePostDlg = New System.Windows.Forms.CheckBox
        Me.ComboBox_OPT_StartupView = New System.Windows.Forms.ComboBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.ComboBox_OPT_PrintMargin_Top = New System.Windows.Forms.ComboBox
        Me.ComboBox_OPT_PrintMargin_Bottom = New System.Windows.Forms.ComboBox
        Me.ComboBox_OPT_PrintMargin_Left = New System.Windows.Forms.ComboBox
        Me.ComboBox_OPT_PrintMargin_Right = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.ComboBox_OPT_AutoPrintPrinter = New System.Windows.Forms.ComboBox
        Me.CheckBox_OPT_AutoPrintEnabled = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.NumericUpDown_OPT_RefreshTime = New System.Windows.Forms.NumericUpDown
        Me.CheckBox_OPT_AutoRefreshEnable = New System.Windows.Forms.CheckBox
        Me.TabPage_Alerts = New System.Windows.Forms.TabPage
        Me.Label31 = New System.Windows.Forms.Label
        Me.CheckedListBoxAlarmTicketPriorities = New System.Windows.Forms.CheckedListBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.NumericUpDown_OPT_DueHours = New System.Windows.Forms.NumericUpDown
        Me.ComboBoxColor_DUE = New System.Windows.Forms.ComboBox
        Me.CheckBox_OPT_Highlight_DUE = New System.Windows.Forms.CheckBox
        Me.ComboBoxColor_SHRT = New System.Windows.Forms.ComboBox
        Me.ComboBoxColor_RUSH = New System.Windows.Forms.ComboBox
        Me.ComboBoxColor_EMER = New System.Windows.Forms.ComboBox
        Me.CheckBox_OPT_Highlight_SHRT = New System.Windows.Forms.CheckBox
        Me.CheckBox_OPT_Highlight_RUSH = New System.Windows.Forms.CheckBox
        Me.CheckBox_OPT_Highlight_EMER = New System.Windows.Forms.CheckBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.CheckBox_OPT_SORT_EMER_TOP = New System.Windows.Forms.CheckBox
        Me.btnOPT_TestSound = New System.Windows.Forms.Button
        Me.CheckBox_OPT_ALERT_OnlyNewTickets = New System.Windows.Forms.CheckBox
        Me.btnOPT_BrowseWaveFile = New System.Windows.Forms.Button
        Me.txtOPT_WaveFilename = New System.Windows.Forms.TextBox
        Me.ComboBox_OPT_PlaySoundFrom = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.ComboBox_OPT_AlertArea = New System.Windows.Forms.ComboBox
        Me.CheckBox_OPT_EmergencyAlertEnabled = New System.Windows.Forms.CheckBox
        Me.TabPage_ColumnsAL = New System.Windows.Forms.TabPage
        Me.ComboBoxAL_INITSORT = New System.Windows.Forms.ComboBox
        Me.btnSaveALColumnOrder = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.ListViewColumnsAL = New System.Windows.Forms.ListView
        Me.TabPage_ColumnsIR = New System.Windows.Forms.TabPage
        Me.ComboBoxIR_INITSORT = New System.Windows.Forms.ComboBox
        Me.btnSaveIRColumnOrder = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.ListViewColumnsIR = New System.Windows.Forms.ListView
        Me.TabPage_UserButtons = New System.Windows.Forms.TabPage
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtUSRBTN_F8 = New System.Windows.Forms.TextBox
        Me.ComboBox_USRBTN_F8 = New System.Windows.Forms.ComboBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtUSRBTN_F7 = New System.Windows.Forms.TextBox
        Me.ComboBox_USRBTN_F7 = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtUSRBTN_F6 = New System.Windows.Forms.TextBox
        Me.ComboBox_USRBTN_F6 = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtUSRBTN_F5 = New System.Windows.Forms.TextBox
        Me.ComboBox_USRBTN_F5 = New System.Windows.Forms.ComboBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtUSRBTN_F4 = New System.Windows.Forms.TextBox
        Me.ComboBox_USRBTN_F4 = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtUSRBTN_F3 = New System.Windows.Forms.TextBox
        Me.ComboBox_USRBTN_F3 = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtUSRBTN_F2 = New System.Windows.Forms.TextBox
        Me.ComboBox_USRBTN_F2 = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtUSRBTN_F1 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.ComboBox_USRBTN_F1 = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.CheckBox_OPT_Highlight_MEET = New System.Windows.Forms.CheckBox
        Me.ComboBoxColor_MEET = New System.Windows.Forms.ComboBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage_Options.SuspendLayout()
        CType(Me.NumericUpDown_OPT_RefreshTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage_Alerts.SuspendLayout()
        CType(Me.NumericUpDown_OPT_DueHours, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage_ColumnsAL.SuspendLayout()
        Me.TabPage_ColumnsIR.SuspendLayout()
        Me.TabPage_UserButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(181, 440)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(261, 440)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "&OK"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage_Options)
        Me.TabControl1.Controls.Add(Me.TabPage_Alerts)
        Me.TabControl1.Controls.Add(Me.TabPage_ColumnsAL)
        Me.TabControl1.Controls.Add(Me.TabPage_ColumnsIR)
        Me.TabControl1.Controls.Add(Me.TabPage_UserButtons)
        Me.TabControl1.Location = New System.Drawing.Point(5, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(496, 424)
        Me.TabControl1.TabIndex = 14
        '
        'TabPage_Options
        '
        Me.TabPage_Options.Controls.Add(Me.CheckBox_OPT_MaximizeViewTicketWindow)
        Me.TabPage_Options.Controls.Add(Me.CheckBox_OPT_ClipboardRemove)
        Me.TabPage_Options.Controls.Add(Me.CheckBox_OPT_AutoCloseAssignDlg)
        Me.TabPage_Options.Controls.Add(Me.Label26)
        Me.TabPage_Options.Controls.Add(Me.CheckBox_OPT_AutoClosePostDlg)
        Me.TabPage_Options.Controls.Add(Me.ComboBox_OPT_StartupView)
        Me.TabPage_Options.Controls.Add(Me.Label25)
        Me.TabPage_Options.Controls.Add(Me.Label13)
        Me.TabPage_Options.Controls.Add(Me.Label12)
        Me.TabPage_Options.Controls.Add(Me.Label11)
        Me.TabPage_Options.Controls.Add(Me.Label10)
        Me.TabPage_Options.Controls.Add(Me.ComboBox_OPT_PrintMargin_Top)
        Me.TabPage_Options.Controls.Add(Me.ComboBox_OPT_PrintMargin_Bottom)
        Me.TabPage_Options.Controls.Add(Me.ComboBox_OPT_PrintMargin_Left)
        Me.TabPage_Options.Controls.Add(Me.ComboBox_OPT_PrintMargin_Right)
        Me.TabPage_Options.Controls.Add(Me.Label9)
        Me.TabPage_Options.Controls.Add(Me.Label8)
        Me.TabPage_Options.Controls.Add(Me.ComboBox_OPT_AutoPrintPrinter)
        Me.TabPage_Options.Controls.Add(Me.CheckBox_OPT_AutoPrintEnabled)
        Me.TabPage_Options.Controls.Add(Me.Label4)
        Me.TabPage_Options.Controls.Add(Me.Label3)
        Me.TabPage_Options.Controls.Add(Me.NumericUpDown_OPT_RefreshTime)
        Me.TabPage_Options.Controls.Add(Me.CheckBox_OPT_AutoRefreshEnable)
        Me.TabPage_Options.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Options.Name = "TabPage_Options"
        Me.TabPage_Options.Size = New System.Drawing.Size(488, 398)
        Me.TabPage_Options.TabIndex = 2
        Me.TabPage_Options.Text = "Options"
        '
        'CheckBox_OPT_MaximizeViewTicketWindow
        '
        Me.CheckBox_OPT_MaximizeViewTicketWindow.Location = New System.Drawing.Point(40, 264)
        Me.CheckBox_OPT_MaximizeViewTicketWindow.Name = "CheckBox_OPT_MaximizeViewTicketWindow"
        Me.CheckBox_OPT_MaximizeViewTicketWindow.Size = New System.Drawing.Size(344, 16)
        Me.CheckBox_OPT_MaximizeViewTicketWindow.TabIndex = 19
        Me.CheckBox_OPT_MaximizeViewTicketWindow.Text = "Maximize ticket display window when viewing a ticket"
        '
        'CheckBox_OPT_ClipboardRemove
        '
        Me.CheckBox_OPT_ClipboardRemove.Location = New System.Drawing.Point(40, 336)
        Me.CheckBox_OPT_ClipboardRemove.Name = "CheckBox_OPT_ClipboardRemove"
        Me.CheckBox_OPT_ClipboardRemove.Size = New System.Drawing.Size(344, 16)
        Me.CheckBox_OPT_ClipboardRemove.TabIndex = 22
        Me.CheckBox_OPT_ClipboardRemove.Text = "Auto-Remove Completed Tickets from Clipboard"
        '
        'CheckBox_OPT_AutoCloseAssignDlg
        '
        Me.CheckBox_OPT_AutoCloseAssignDlg.Location = New System.Drawing.Point(40, 312)
        Me.CheckBox_OPT_AutoCloseAssignDlg.Name = "CheckBox_OPT_AutoCloseAssignDlg"
        Me.CheckBox_OPT_AutoCloseAssignDlg.Size = New System.Drawing.Size(344, 16)
        Me.CheckBox_OPT_AutoCloseAssignDlg.TabIndex = 21
        Me.CheckBox_OPT_AutoCloseAssignDlg.Text = "Auto-Close Assign Locator dialog if completed successfully"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(16, 232)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(248, 20)
        Me.Label26.TabIndex = 18
        Me.Label26.Text = "Misc Options"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBox_OPT_AutoClosePostDlg
        '
        Me.CheckBox_OPT_AutoClosePostDlg.Location = New System.Drawing.Point(40, 288)
        Me.CheckBox_OPT_AutoClosePostDlg.Name = "CheckBox_OPT_AutoClosePostDlg"
        Me.CheckBox_OPT_AutoClosePostDlg.Size = New System.Drawing.Size(344, 16)
        Me.CheckBox_OPT_AutoClosePostDlg.TabIndex = 20
        Me.CheckBox_OPT_AutoClosePostDlg.Text = "Auto-Close Post Responses dialog if completed successfully"
        '
        'ComboBox_OPT_StartupView
        '
        Me.ComboBox_OPT_StartupView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_OPT_StartupView.Location = New System.Drawing.Point(104, 16)
        Me.ComboBox_OPT_StartupView.Name = "ComboBox_OPT_StartupView"
        Me.ComboBox_OPT_StartupView.Size = New System.Drawing.Size(208, 21)
        Me.ComboBox_OPT_StartupView.TabIndex = 0
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(16, 16)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(80, 20)
        Me.Label25.TabIndex = 1
        Me.Label25.Text = "Startup View"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(256, 192)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 20)
        Me.Label13.TabIndex = 16
        Me.Label13.Text = "Bottom"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(256, 168)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 20)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "Right"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(112, 192)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(40, 20)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Top"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(112, 168)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(40, 20)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Left"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBox_OPT_PrintMargin_Top
        '
        Me.ComboBox_OPT_PrintMargin_Top.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_OPT_PrintMargin_Top.Location = New System.Drawing.Point(160, 192)
        Me.ComboBox_OPT_PrintMargin_Top.Name = "ComboBox_OPT_PrintMargin_Top"
        Me.ComboBox_OPT_PrintMargin_Top.Size = New System.Drawing.Size(88, 21)
        Me.ComboBox_OPT_PrintMargin_Top.TabIndex = 15
        '
        'ComboBox_OPT_PrintMargin_Bottom
        '
        Me.ComboBox_OPT_PrintMargin_Bottom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_OPT_PrintMargin_Bottom.Location = New System.Drawing.Point(304, 192)
        Me.ComboBox_OPT_PrintMargin_Bottom.Name = "ComboBox_OPT_PrintMargin_Bottom"
        Me.ComboBox_OPT_PrintMargin_Bottom.Size = New System.Drawing.Size(88, 21)
        Me.ComboBox_OPT_PrintMargin_Bottom.TabIndex = 17
        '
        'ComboBox_OPT_PrintMargin_Left
        '
        Me.ComboBox_OPT_PrintMargin_Left.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_OPT_PrintMargin_Left.Location = New System.Drawing.Point(160, 168)
        Me.ComboBox_OPT_PrintMargin_Left.Name = "ComboBox_OPT_PrintMargin_Left"
        Me.ComboBox_OPT_PrintMargin_Left.Size = New System.Drawing.Size(88, 21)
        Me.ComboBox_OPT_PrintMargin_Left.TabIndex = 11
        '
        'ComboBox_OPT_PrintMargin_Right
        '
        Me.ComboBox_OPT_PrintMargin_Right.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_OPT_PrintMargin_Right.Location = New System.Drawing.Point(304, 168)
        Me.ComboBox_OPT_PrintMargin_Right.Name = "ComboBox_OPT_PrintMargin_Right"
        Me.ComboBox_OPT_PrintMargin_Right.Size = New System.Drawing.Size(88, 21)
        Me.ComboBox_OPT_PrintMargin_Right.TabIndex = 13
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(32, 168)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 20)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "Margins"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(32, 144)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 20)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Printer"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBox_OPT_AutoPrintPrinter
        '
        Me.ComboBox_OPT_AutoPrintPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_OPT_AutoPrintPrinter.Location = New System.Drawing.Point(104, 144)
        Me.ComboBox_OPT_AutoPrintPrinter.Name = "ComboBox_OPT_AutoPrintPrinter"
        Me.ComboBox_OPT_AutoPrintPrinter.Size = New System.Drawing.Size(288, 21)
        Me.ComboBox_OPT_AutoPrintPrinter.TabIndex = 8
        '
        'CheckBox_OPT_AutoPrintEnabled
        '
        Me.CheckBox_OPT_AutoPrintEnabled.Checked = True
        Me.CheckBox_OPT_AutoPrintEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_OPT_AutoPrintEnabled.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_OPT_AutoPrintEnabled.Location = New System.Drawing.Point(40, 112)
        Me.CheckBox_OPT_AutoPrintEnabled.Name = "CheckBox_OPT_AutoPrintEnabled"
        Me.CheckBox_OPT_AutoPrintEnabled.Size = New System.Drawing.Size(176, 20)
        Me.CheckBox_OPT_AutoPrintEnabled.TabIndex = 6
        Me.CheckBox_OPT_AutoPrintEnabled.Text = "Auto-Print Assigned Tickets"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(160, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 20)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "minutes"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 20)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Every"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDown_OPT_RefreshTime
        '
        Me.NumericUpDown_OPT_RefreshTime.Location = New System.Drawing.Point(104, 80)
        Me.NumericUpDown_OPT_RefreshTime.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.NumericUpDown_OPT_RefreshTime.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown_OPT_RefreshTime.Name = "NumericUpDown_OPT_RefreshTime"
        Me.NumericUpDown_OPT_RefreshTime.Size = New System.Drawing.Size(56, 20)
        Me.NumericUpDown_OPT_RefreshTime.TabIndex = 4
        Me.NumericUpDown_OPT_RefreshTime.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'CheckBox_OPT_AutoRefreshEnable
        '
        Me.CheckBox_OPT_AutoRefreshEnable.Checked = True
        Me.CheckBox_OPT_AutoRefreshEnable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_OPT_AutoRefreshEnable.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_OPT_AutoRefreshEnable.Location = New System.Drawing.Point(40, 48)
        Me.CheckBox_OPT_AutoRefreshEnable.Name = "CheckBox_OPT_AutoRefreshEnable"
        Me.CheckBox_OPT_AutoRefreshEnable.Size = New System.Drawing.Size(176, 20)
        Me.CheckBox_OPT_AutoRefreshEnable.TabIndex = 2
        Me.CheckBox_OPT_AutoRefreshEnable.Text = "Enable Auto-Refresh"
        '
        'TabPage_Alerts
        '
        Me.TabPage_Alerts.Controls.Add(Me.ComboBoxColor_MEET)
        Me.TabPage_Alerts.Controls.Add(Me.CheckBox_OPT_Highlight_MEET)
        Me.TabPage_Alerts.Controls.Add(Me.Label31)
        Me.TabPage_Alerts.Controls.Add(Me.CheckedListBoxAlarmTicketPriorities)
        Me.TabPage_Alerts.Controls.Add(Me.Label30)
        Me.TabPage_Alerts.Controls.Add(Me.Label28)
        Me.TabPage_Alerts.Controls.Add(Me.Label29)
        Me.TabPage_Alerts.Controls.Add(Me.NumericUpDown_OPT_DueHours)
        Me.TabPage_Alerts.Controls.Add(Me.ComboBoxColor_DUE)
        Me.TabPage_Alerts.Controls.Add(Me.CheckBox_OPT_Highlight_DUE)
        Me.TabPage_Alerts.Controls.Add(Me.ComboBoxColor_SHRT)
        Me.TabPage_Alerts.Controls.Add(Me.ComboBoxColor_RUSH)
        Me.TabPage_Alerts.Controls.Add(Me.ComboBoxColor_EMER)
        Me.TabPage_Alerts.Controls.Add(Me.CheckBox_OPT_Highlight_SHRT)
        Me.TabPage_Alerts.Controls.Add(Me.CheckBox_OPT_Highlight_RUSH)
        Me.TabPage_Alerts.Controls.Add(Me.CheckBox_OPT_Highlight_EMER)
        Me.TabPage_Alerts.Controls.Add(Me.Label27)
        Me.TabPage_Alerts.Controls.Add(Me.CheckBox_OPT_SORT_EMER_TOP)
        Me.TabPage_Alerts.Controls.Add(Me.btnOPT_TestSound)
        Me.TabPage_Alerts.Controls.Add(Me.CheckBox_OPT_ALERT_OnlyNewTickets)
        Me.TabPage_Alerts.Controls.Add(Me.btnOPT_BrowseWaveFile)
        Me.TabPage_Alerts.Controls.Add(Me.txtOPT_WaveFilename)
        Me.TabPage_Alerts.Controls.Add(Me.ComboBox_OPT_PlaySoundFrom)
        Me.TabPage_Alerts.Controls.Add(Me.Label7)
        Me.TabPage_Alerts.Controls.Add(Me.Label6)
        Me.TabPage_Alerts.Controls.Add(Me.Label5)
        Me.TabPage_Alerts.Controls.Add(Me.ComboBox_OPT_AlertArea)
        Me.TabPage_Alerts.Controls.Add(Me.CheckBox_OPT_EmergencyAlertEnabled)
        Me.TabPage_Alerts.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Alerts.Name = "TabPage_Alerts"
        Me.TabPage_Alerts.Size = New System.Drawing.Size(488, 398)
        Me.TabPage_Alerts.TabIndex = 4
        Me.TabPage_Alerts.Text = "Alerts / EMER"
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(240, 16)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(128, 20)
        Me.Label31.TabIndex = 25
        Me.Label31.Text = "For Ticket Priorities"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckedListBoxAlarmTicketPriorities
        '
        Me.CheckedListBoxAlarmTicketPriorities.Location = New System.Drawing.Point(376, 16)
        Me.CheckedListBoxAlarmTicketPriorities.Name = "CheckedListBoxAlarmTicketPriorities"
        Me.CheckedListBoxAlarmTicketPriorities.Size = New System.Drawing.Size(104, 94)
        Me.CheckedListBoxAlarmTicketPriorities.TabIndex = 24
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(16, 224)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(248, 20)
        Me.Label30.TabIndex = 23
        Me.Label30.Text = "Highlight"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(392, 344)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(56, 20)
        Me.Label28.TabIndex = 22
        Me.Label28.Text = "hour(s)"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(192, 344)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(136, 20)
        Me.Label29.TabIndex = 20
        Me.Label29.Text = "when Due within"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDown_OPT_DueHours
        '
        Me.NumericUpDown_OPT_DueHours.Enabled = False
        Me.NumericUpDown_OPT_DueHours.Location = New System.Drawing.Point(336, 344)
        Me.NumericUpDown_OPT_DueHours.Maximum = New Decimal(New Integer() {48, 0, 0, 0})
        Me.NumericUpDown_OPT_DueHours.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_OPT_DueHours.Name = "NumericUpDown_OPT_DueHours"
        Me.NumericUpDown_OPT_DueHours.Size = New System.Drawing.Size(56, 20)
        Me.NumericUpDown_OPT_DueHours.TabIndex = 21
        Me.NumericUpDown_OPT_DueHours.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'ComboBoxColor_DUE
        '
        Me.ComboBoxColor_DUE.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxColor_DUE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxColor_DUE.Enabled = False
        Me.ComboBoxColor_DUE.Location = New System.Drawing.Point(240, 320)
        Me.ComboBoxColor_DUE.Name = "ComboBoxColor_DUE"
        Me.ComboBoxColor_DUE.Size = New System.Drawing.Size(184, 21)
        Me.ComboBoxColor_DUE.TabIndex = 19
        '
        'CheckBox_OPT_Highlight_DUE
        '
        Me.CheckBox_OPT_Highlight_DUE.Location = New System.Drawing.Point(24, 320)
        Me.CheckBox_OPT_Highlight_DUE.Name = "CheckBox_OPT_Highlight_DUE"
        Me.CheckBox_OPT_Highlight_DUE.Size = New System.Drawing.Size(144, 24)
        Me.CheckBox_OPT_Highlight_DUE.TabIndex = 18
        Me.CheckBox_OPT_Highlight_DUE.Text = "Tickets Due"
        '
        'ComboBoxColor_SHRT
        '
        Me.ComboBoxColor_SHRT.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxColor_SHRT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxColor_SHRT.Enabled = False
        Me.ComboBoxColor_SHRT.Location = New System.Drawing.Point(240, 296)
        Me.ComboBoxColor_SHRT.Name = "ComboBoxColor_SHRT"
        Me.ComboBoxColor_SHRT.Size = New System.Drawing.Size(184, 21)
        Me.ComboBoxColor_SHRT.TabIndex = 17
        '
        'ComboBoxColor_RUSH
        '
        Me.ComboBoxColor_RUSH.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxColor_RUSH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxColor_RUSH.Enabled = False
        Me.ComboBoxColor_RUSH.Location = New System.Drawing.Point(240, 272)
        Me.ComboBoxColor_RUSH.Name = "ComboBoxColor_RUSH"
        Me.ComboBoxColor_RUSH.Size = New System.Drawing.Size(184, 21)
        Me.ComboBoxColor_RUSH.TabIndex = 15
        '
        'ComboBoxColor_EMER
        '
        Me.ComboBoxColor_EMER.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxColor_EMER.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxColor_EMER.Enabled = False
        Me.ComboBoxColor_EMER.Location = New System.Drawing.Point(240, 248)
        Me.ComboBoxColor_EMER.Name = "ComboBoxColor_EMER"
        Me.ComboBoxColor_EMER.Size = New System.Drawing.Size(184, 21)
        Me.ComboBoxColor_EMER.TabIndex = 13
        '
        'CheckBox_OPT_Highlight_SHRT
        '
        Me.CheckBox_OPT_Highlight_SHRT.Location = New System.Drawing.Point(24, 296)
        Me.CheckBox_OPT_Highlight_SHRT.Name = "CheckBox_OPT_Highlight_SHRT"
        Me.CheckBox_OPT_Highlight_SHRT.Size = New System.Drawing.Size(216, 24)
        Me.CheckBox_OPT_Highlight_SHRT.TabIndex = 16
        Me.CheckBox_OPT_Highlight_SHRT.Text = "Short Notice Tickets (SHRT)"
        '
        'CheckBox_OPT_Highlight_RUSH
        '
        Me.CheckBox_OPT_Highlight_RUSH.Location = New System.Drawing.Point(24, 272)
        Me.CheckBox_OPT_Highlight_RUSH.Name = "CheckBox_OPT_Highlight_RUSH"
        Me.CheckBox_OPT_Highlight_RUSH.Size = New System.Drawing.Size(216, 24)
        Me.CheckBox_OPT_Highlight_RUSH.TabIndex = 14
        Me.CheckBox_OPT_Highlight_RUSH.Text = "Rush Tickets (RUSH)"
        '
        'CheckBox_OPT_Highlight_EMER
        '
        Me.CheckBox_OPT_Highlight_EMER.Location = New System.Drawing.Point(24, 248)
        Me.CheckBox_OPT_Highlight_EMER.Name = "CheckBox_OPT_Highlight_EMER"
        Me.CheckBox_OPT_Highlight_EMER.Size = New System.Drawing.Size(216, 24)
        Me.CheckBox_OPT_Highlight_EMER.TabIndex = 12
        Me.CheckBox_OPT_Highlight_EMER.Text = "Emergency Tickets (EMER)"
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(16, 160)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(248, 20)
        Me.Label27.TabIndex = 10
        Me.Label27.Text = "User Interface Options"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBox_OPT_SORT_EMER_TOP
        '
        Me.CheckBox_OPT_SORT_EMER_TOP.Location = New System.Drawing.Point(24, 192)
        Me.CheckBox_OPT_SORT_EMER_TOP.Name = "CheckBox_OPT_SORT_EMER_TOP"
        Me.CheckBox_OPT_SORT_EMER_TOP.Size = New System.Drawing.Size(344, 16)
        Me.CheckBox_OPT_SORT_EMER_TOP.TabIndex = 11
        Me.CheckBox_OPT_SORT_EMER_TOP.Text = "Emergency Tickets Always Sort To Top"
        '
        'btnOPT_TestSound
        '
        Me.btnOPT_TestSound.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOPT_TestSound.Location = New System.Drawing.Point(304, 96)
        Me.btnOPT_TestSound.Name = "btnOPT_TestSound"
        Me.btnOPT_TestSound.Size = New System.Drawing.Size(64, 21)
        Me.btnOPT_TestSound.TabIndex = 6
        Me.btnOPT_TestSound.Text = "TEST"
        '
        'CheckBox_OPT_ALERT_OnlyNewTickets
        '
        Me.CheckBox_OPT_ALERT_OnlyNewTickets.Location = New System.Drawing.Point(80, 72)
        Me.CheckBox_OPT_ALERT_OnlyNewTickets.Name = "CheckBox_OPT_ALERT_OnlyNewTickets"
        Me.CheckBox_OPT_ALERT_OnlyNewTickets.Size = New System.Drawing.Size(284, 16)
        Me.CheckBox_OPT_ALERT_OnlyNewTickets.TabIndex = 3
        Me.CheckBox_OPT_ALERT_OnlyNewTickets.Text = "Only repeat alert on NEW emergency tickets"
        '
        'btnOPT_BrowseWaveFile
        '
        Me.btnOPT_BrowseWaveFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOPT_BrowseWaveFile.Location = New System.Drawing.Point(376, 128)
        Me.btnOPT_BrowseWaveFile.Name = "btnOPT_BrowseWaveFile"
        Me.btnOPT_BrowseWaveFile.Size = New System.Drawing.Size(32, 20)
        Me.btnOPT_BrowseWaveFile.TabIndex = 9
        Me.btnOPT_BrowseWaveFile.Text = "..."
        '
        'txtOPT_WaveFilename
        '
        Me.txtOPT_WaveFilename.Location = New System.Drawing.Point(80, 128)
        Me.txtOPT_WaveFilename.Name = "txtOPT_WaveFilename"
        Me.txtOPT_WaveFilename.Size = New System.Drawing.Size(288, 20)
        Me.txtOPT_WaveFilename.TabIndex = 8
        Me.txtOPT_WaveFilename.Text = ""
        '
        'ComboBox_OPT_PlaySoundFrom
        '
        Me.ComboBox_OPT_PlaySoundFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_OPT_PlaySoundFrom.Location = New System.Drawing.Point(80, 96)
        Me.ComboBox_OPT_PlaySoundFrom.Name = "ComboBox_OPT_PlaySoundFrom"
        Me.ComboBox_OPT_PlaySoundFrom.Size = New System.Drawing.Size(208, 21)
        Me.ComboBox_OPT_PlaySoundFrom.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 128)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 20)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "WAV File"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 96)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 20)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Sound"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 20)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Tickets in"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBox_OPT_AlertArea
        '
        Me.ComboBox_OPT_AlertArea.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_OPT_AlertArea.Location = New System.Drawing.Point(80, 48)
        Me.ComboBox_OPT_AlertArea.Name = "ComboBox_OPT_AlertArea"
        Me.ComboBox_OPT_AlertArea.Size = New System.Drawing.Size(208, 21)
        Me.ComboBox_OPT_AlertArea.TabIndex = 2
        '
        'CheckBox_OPT_EmergencyAlertEnabled
        '
        Me.CheckBox_OPT_EmergencyAlertEnabled.Checked = True
        Me.CheckBox_OPT_EmergencyAlertEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_OPT_EmergencyAlertEnabled.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_OPT_EmergencyAlertEnabled.Location = New System.Drawing.Point(16, 16)
        Me.CheckBox_OPT_EmergencyAlertEnabled.Name = "CheckBox_OPT_EmergencyAlertEnabled"
        Me.CheckBox_OPT_EmergencyAlertEnabled.Size = New System.Drawing.Size(212, 20)
        Me.CheckBox_OPT_EmergencyAlertEnabled.TabIndex = 0
        Me.CheckBox_OPT_EmergencyAlertEnabled.Text = "Enable Ticket Alert/Alarm"
        '
        'TabPage_ColumnsAL
        '
        Me.TabPage_ColumnsAL.Controls.Add(Me.ComboBoxAL_INITSORT)
        Me.TabPage_ColumnsAL.Controls.Add(Me.btnSaveALColumnOrder)
        Me.TabPage_ColumnsAL.Controls.Add(Me.Label2)
        Me.TabPage_ColumnsAL.Controls.Add(Me.ListViewColumnsAL)
        Me.TabPage_ColumnsAL.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_ColumnsAL.Name = "TabPage_ColumnsAL"
        Me.TabPage_ColumnsAL.Size = New System.Drawing.Size(488, 398)
        Me.TabPage_ColumnsAL.TabIndex = 1
        Me.TabPage_ColumnsAL.Text = "AL Columns"
        '
        'ComboBoxAL_INITSORT
        '
        Me.ComboBoxAL_INITSORT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxAL_INITSORT.Location = New System.Drawing.Point(16, 368)
        Me.ComboBoxAL_INITSORT.Name = "ComboBoxAL_INITSORT"
        Me.ComboBoxAL_INITSORT.Size = New System.Drawing.Size(216, 21)
        Me.ComboBoxAL_INITSORT.TabIndex = 58
        '
        'btnSaveALColumnOrder
        '
        Me.btnSaveALColumnOrder.Location = New System.Drawing.Point(248, 368)
        Me.btnSaveALColumnOrder.Name = "btnSaveALColumnOrder"
        Me.btnSaveALColumnOrder.Size = New System.Drawing.Size(168, 24)
        Me.btnSaveALColumnOrder.TabIndex = 57
        Me.btnSaveALColumnOrder.Text = "Save Current Column Order"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(14, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(404, 16)
        Me.Label2.TabIndex = 56
        Me.Label2.Text = "Select Columns for AL (Assigned To Locator) View"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ListViewColumnsAL
        '
        Me.ListViewColumnsAL.CheckBoxes = True
        Me.ListViewColumnsAL.FullRowSelect = True
        Me.ListViewColumnsAL.GridLines = True
        Me.ListViewColumnsAL.HideSelection = False
        Me.ListViewColumnsAL.Location = New System.Drawing.Point(14, 40)
        Me.ListViewColumnsAL.MultiSelect = False
        Me.ListViewColumnsAL.Name = "ListViewColumnsAL"
        Me.ListViewColumnsAL.Size = New System.Drawing.Size(458, 320)
        Me.ListViewColumnsAL.TabIndex = 55
        Me.ListViewColumnsAL.View = System.Windows.Forms.View.List
        '
        'TabPage_ColumnsIR
        '
        Me.TabPage_ColumnsIR.Controls.Add(Me.ComboBoxIR_INITSORT)
        Me.TabPage_ColumnsIR.Controls.Add(Me.btnSaveIRColumnOrder)
        Me.TabPage_ColumnsIR.Controls.Add(Me.Label1)
        Me.TabPage_ColumnsIR.Controls.Add(Me.ListViewColumnsIR)
        Me.TabPage_ColumnsIR.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_ColumnsIR.Name = "TabPage_ColumnsIR"
        Me.TabPage_ColumnsIR.Size = New System.Drawing.Size(488, 398)
        Me.TabPage_ColumnsIR.TabIndex = 0
        Me.TabPage_ColumnsIR.Text = "IR Columns"
        '
        'ComboBoxIR_INITSORT
        '
        Me.ComboBoxIR_INITSORT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxIR_INITSORT.Location = New System.Drawing.Point(16, 368)
        Me.ComboBoxIR_INITSORT.Name = "ComboBoxIR_INITSORT"
        Me.ComboBoxIR_INITSORT.Size = New System.Drawing.Size(216, 21)
        Me.ComboBoxIR_INITSORT.TabIndex = 55
        '
        'btnSaveIRColumnOrder
        '
        Me.btnSaveIRColumnOrder.Location = New System.Drawing.Point(248, 368)
        Me.btnSaveIRColumnOrder.Name = "btnSaveIRColumnOrder"
        Me.btnSaveIRColumnOrder.Size = New System.Drawing.Size(168, 24)
        Me.btnSaveIRColumnOrder.TabIndex = 54
        Me.btnSaveIRColumnOrder.Text = "Save Current Column Order"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(394, 16)
        Me.Label1.TabIndex = 53
        Me.Label1.Text = "Select Columns for IR (Initial Receive) View"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ListViewColumnsIR
        '
        Me.ListViewColumnsIR.CheckBoxes = True
        Me.ListViewColumnsIR.FullRowSelect = True
        Me.ListViewColumnsIR.GridLines = True
        Me.ListViewColumnsIR.HideSelection = False
        Me.ListViewColumnsIR.Location = New System.Drawing.Point(14, 40)
        Me.ListViewColumnsIR.MultiSelect = False
        Me.ListViewColumnsIR.Name = "ListViewColumnsIR"
        Me.ListViewColumnsIR.Size = New System.Drawing.Size(458, 320)
        Me.ListViewColumnsIR.TabIndex = 51
        Me.ListViewColumnsIR.View = System.Windows.Forms.View.List
        '
        'TabPage_UserButtons
        '
        Me.TabPage_UserButtons.Controls.Add(Me.Label24)
        Me.TabPage_UserButtons.Controls.Add(Me.txtUSRBTN_F8)
        Me.TabPage_UserButtons.Controls.Add(Me.ComboBox_USRBTN_F8)
        Me.TabPage_UserButtons.Controls.Add(Me.Label23)
        Me.TabPage_UserButtons.Controls.Add(Me.txtUSRBTN_F7)
        Me.TabPage_UserButtons.Controls.Add(Me.ComboBox_USRBTN_F7)
        Me.TabPage_UserButtons.Controls.Add(Me.Label22)
        Me.TabPage_UserButtons.Controls.Add(Me.txtUSRBTN_F6)
        Me.TabPage_UserButtons.Controls.Add(Me.ComboBox_USRBTN_F6)
        Me.TabPage_UserButtons.Controls.Add(Me.Label21)
        Me.TabPage_UserButtons.Controls.Add(Me.txtUSRBTN_F5)
        Me.TabPage_UserButtons.Controls.Add(Me.ComboBox_USRBTN_F5)
        Me.TabPage_UserButtons.Controls.Add(Me.Label20)
        Me.TabPage_UserButtons.Controls.Add(Me.txtUSRBTN_F4)
        Me.TabPage_UserButtons.Controls.Add(Me.ComboBox_USRBTN_F4)
        Me.TabPage_UserButtons.Controls.Add(Me.Label19)
        Me.TabPage_UserButtons.Controls.Add(Me.txtUSRBTN_F3)
        Me.TabPage_UserButtons.Controls.Add(Me.ComboBox_USRBTN_F3)
        Me.TabPage_UserButtons.Controls.Add(Me.Label18)
        Me.TabPage_UserButtons.Controls.Add(Me.txtUSRBTN_F2)
        Me.TabPage_UserButtons.Controls.Add(Me.ComboBox_USRBTN_F2)
        Me.TabPage_UserButtons.Controls.Add(Me.Label17)
        Me.TabPage_UserButtons.Controls.Add(Me.txtUSRBTN_F1)
        Me.TabPage_UserButtons.Controls.Add(Me.Label16)
        Me.TabPage_UserButtons.Controls.Add(Me.Label15)
        Me.TabPage_UserButtons.Controls.Add(Me.ComboBox_USRBTN_F1)
        Me.TabPage_UserButtons.Controls.Add(Me.Label14)
        Me.TabPage_UserButtons.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_UserButtons.Name = "TabPage_UserButtons"
        Me.TabPage_UserButtons.Size = New System.Drawing.Size(488, 398)
        Me.TabPage_UserButtons.TabIndex = 3
        Me.TabPage_UserButtons.Text = "User Buttons"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(16, 16)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(392, 48)
        Me.Label24.TabIndex = 26
        Me.Label24.Text = "User Buttons are optional shortcuts for posting responses to selected tickets in " & _
            "either the Initial Receive (IR) or Assigned to Locator (AL) views.  Please note t" & _
            "hat captions are limited to 10 characters each."
        '
        'txtUSRBTN_F8
        '
        Me.txtUSRBTN_F8.Enabled = False
        Me.txtUSRBTN_F8.Location = New System.Drawing.Point(296, 328)
        Me.txtUSRBTN_F8.MaxLength = 10
        Me.txtUSRBTN_F8.Name = "txtUSRBTN_F8"
        Me.txtUSRBTN_F8.Size = New System.Drawing.Size(104, 20)
        Me.txtUSRBTN_F8.TabIndex = 25
        Me.txtUSRBTN_F8.Text = ""
        Me.txtUSRBTN_F8.Visible = False
        '
        'ComboBox_USRBTN_F8
        '
        Me.ComboBox_USRBTN_F8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_USRBTN_F8.DropDownWidth = 480
        Me.ComboBox_USRBTN_F8.Enabled = False
        Me.ComboBox_USRBTN_F8.Location = New System.Drawing.Point(56, 328)
        Me.ComboBox_USRBTN_F8.MaxDropDownItems = 20
        Me.ComboBox_USRBTN_F8.Name = "ComboBox_USRBTN_F8"
        Me.ComboBox_USRBTN_F8.Size = New System.Drawing.Size(224, 21)
        Me.ComboBox_USRBTN_F8.TabIndex = 24
        Me.ComboBox_USRBTN_F8.Visible = False
        '
        'Label23
        '
        Me.Label23.Enabled = False
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(16, 328)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(32, 21)
        Me.Label23.TabIndex = 23
        Me.Label23.Text = "F8"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label23.Visible = False
        '
        'txtUSRBTN_F7
        '
        Me.txtUSRBTN_F7.Enabled = False
        Me.txtUSRBTN_F7.Location = New System.Drawing.Point(296, 296)
        Me.txtUSRBTN_F7.MaxLength = 10
        Me.txtUSRBTN_F7.Name = "txtUSRBTN_F7"
        Me.txtUSRBTN_F7.Size = New System.Drawing.Size(104, 20)
        Me.txtUSRBTN_F7.TabIndex = 22
        Me.txtUSRBTN_F7.Text = ""
        Me.txtUSRBTN_F7.Visible = False
        '
        'ComboBox_USRBTN_F7
        '
        Me.ComboBox_USRBTN_F7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_USRBTN_F7.DropDownWidth = 480
        Me.ComboBox_USRBTN_F7.Enabled = False
        Me.ComboBox_USRBTN_F7.Location = New System.Drawing.Point(56, 296)
        Me.ComboBox_USRBTN_F7.MaxDropDownItems = 20
        Me.ComboBox_USRBTN_F7.Name = "ComboBox_USRBTN_F7"
        Me.ComboBox_USRBTN_F7.Size = New System.Drawing.Size(224, 21)
        Me.ComboBox_USRBTN_F7.TabIndex = 21
        Me.ComboBox_USRBTN_F7.Visible = False
        '
        'Label22
        '
        Me.Label22.Enabled = False
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(16, 296)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(32, 21)
        Me.Label22.TabIndex = 20
        Me.Label22.Text = "F7"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label22.Visible = False
        '
        'txtUSRBTN_F6
        '
        Me.txtUSRBTN_F6.Enabled = False
        Me.txtUSRBTN_F6.Location = New System.Drawing.Point(296, 264)
        Me.txtUSRBTN_F6.MaxLength = 10
        Me.txtUSRBTN_F6.Name = "txtUSRBTN_F6"
        Me.txtUSRBTN_F6.Size = New System.Drawing.Size(104, 20)
        Me.txtUSRBTN_F6.TabIndex = 19
        Me.txtUSRBTN_F6.Text = ""
        Me.txtUSRBTN_F6.Visible = False
        '
        'ComboBox_USRBTN_F6
        '
        Me.ComboBox_USRBTN_F6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_USRBTN_F6.DropDownWidth = 480
        Me.ComboBox_USRBTN_F6.Enabled = False
        Me.ComboBox_USRBTN_F6.Location = New System.Drawing.Point(56, 264)
        Me.ComboBox_USRBTN_F6.MaxDropDownItems = 20
        Me.ComboBox_USRBTN_F6.Name = "ComboBox_USRBTN_F6"
        Me.ComboBox_USRBTN_F6.Size = New System.Drawing.Size(224, 21)
        Me.ComboBox_USRBTN_F6.TabIndex = 18
        Me.ComboBox_USRBTN_F6.Visible = False
        '
        'Label21
        '
        Me.Label21.Enabled = False
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(16, 264)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(32, 21)
        Me.Label21.TabIndex = 17
        Me.Label21.Text = "F6"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label21.Visible = False
        '
        'txtUSRBTN_F5
        '
        Me.txtUSRBTN_F5.Enabled = False
        Me.txtUSRBTN_F5.Location = New System.Drawing.Point(296, 232)
        Me.txtUSRBTN_F5.MaxLength = 10
        Me.txtUSRBTN_F5.Name = "txtUSRBTN_F5"
        Me.txtUSRBTN_F5.Size = New System.Drawing.Size(104, 20)
        Me.txtUSRBTN_F5.TabIndex = 16
        Me.txtUSRBTN_F5.Text = ""
        Me.txtUSRBTN_F5.Visible = False
        '
        'ComboBox_USRBTN_F5
        '
        Me.ComboBox_USRBTN_F5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_USRBTN_F5.DropDownWidth = 480
        Me.ComboBox_USRBTN_F5.Enabled = False
        Me.ComboBox_USRBTN_F5.Location = New System.Drawing.Point(56, 232)
        Me.ComboBox_USRBTN_F5.MaxDropDownItems = 20
        Me.ComboBox_USRBTN_F5.Name = "ComboBox_USRBTN_F5"
        Me.ComboBox_USRBTN_F5.Size = New System.Drawing.Size(224, 21)
        Me.ComboBox_USRBTN_F5.TabIndex = 15
        Me.ComboBox_USRBTN_F5.Visible = False
        '
        'Label20
        '
        Me.Label20.Enabled = False
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(16, 232)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(32, 21)
        Me.Label20.TabIndex = 14
        Me.Label20.Text = "F5"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label20.Visible = False
        '
        'txtUSRBTN_F4
        '
        Me.txtUSRBTN_F4.Enabled = False
        Me.txtUSRBTN_F4.Location = New System.Drawing.Point(296, 200)
        Me.txtUSRBTN_F4.MaxLength = 10
        Me.txtUSRBTN_F4.Name = "txtUSRBTN_F4"
        Me.txtUSRBTN_F4.Size = New System.Drawing.Size(104, 20)
        Me.txtUSRBTN_F4.TabIndex = 13
        Me.txtUSRBTN_F4.Text = ""
        '
        'ComboBox_USRBTN_F4
        '
        Me.ComboBox_USRBTN_F4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_USRBTN_F4.DropDownWidth = 480
        Me.ComboBox_USRBTN_F4.Location = New System.Drawing.Point(56, 200)
        Me.ComboBox_USRBTN_F4.MaxDropDownItems = 20
        Me.ComboBox_USRBTN_F4.Name = "ComboBox_USRBTN_F4"
        Me.ComboBox_USRBTN_F4.Size = New System.Drawing.Size(224, 21)
        Me.ComboBox_USRBTN_F4.TabIndex = 12
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(16, 200)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(32, 21)
        Me.Label19.TabIndex = 11
        Me.Label19.Text = "F4"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtUSRBTN_F3
        '
        Me.txtUSRBTN_F3.Enabled = False
        Me.txtUSRBTN_F3.Location = New System.Drawing.Point(296, 168)
        Me.txtUSRBTN_F3.MaxLength = 10
        Me.txtUSRBTN_F3.Name = "txtUSRBTN_F3"
        Me.txtUSRBTN_F3.Size = New System.Drawing.Size(104, 20)
        Me.txtUSRBTN_F3.TabIndex = 10
        Me.txtUSRBTN_F3.Text = ""
        '
        'ComboBox_USRBTN_F3
        '
        Me.ComboBox_USRBTN_F3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_USRBTN_F3.DropDownWidth = 480
        Me.ComboBox_USRBTN_F3.Location = New System.Drawing.Point(56, 168)
        Me.ComboBox_USRBTN_F3.MaxDropDownItems = 20
        Me.ComboBox_USRBTN_F3.Name = "ComboBox_USRBTN_F3"
        Me.ComboBox_USRBTN_F3.Size = New System.Drawing.Size(224, 21)
        Me.ComboBox_USRBTN_F3.TabIndex = 9
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(16, 168)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(32, 21)
        Me.Label18.TabIndex = 8
        Me.Label18.Text = "F3"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtUSRBTN_F2
        '
        Me.txtUSRBTN_F2.Enabled = False
        Me.txtUSRBTN_F2.Location = New System.Drawing.Point(296, 136)
        Me.txtUSRBTN_F2.MaxLength = 10
        Me.txtUSRBTN_F2.Name = "txtUSRBTN_F2"
        Me.txtUSRBTN_F2.Size = New System.Drawing.Size(104, 20)
        Me.txtUSRBTN_F2.TabIndex = 7
        Me.txtUSRBTN_F2.Text = ""
        '
        'ComboBox_USRBTN_F2
        '
        Me.ComboBox_USRBTN_F2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_USRBTN_F2.DropDownWidth = 480
        Me.ComboBox_USRBTN_F2.Location = New System.Drawing.Point(56, 136)
        Me.ComboBox_USRBTN_F2.MaxDropDownItems = 20
        Me.ComboBox_USRBTN_F2.Name = "ComboBox_USRBTN_F2"
        Me.ComboBox_USRBTN_F2.Size = New System.Drawing.Size(224, 21)
        Me.ComboBox_USRBTN_F2.TabIndex = 6
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(16, 136)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(32, 21)
        Me.Label17.TabIndex = 5
        Me.Label17.Text = "F2"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtUSRBTN_F1
        '
        Me.txtUSRBTN_F1.Enabled = False
        Me.txtUSRBTN_F1.Location = New System.Drawing.Point(296, 104)
        Me.txtUSRBTN_F1.MaxLength = 10
        Me.txtUSRBTN_F1.Name = "txtUSRBTN_F1"
        Me.txtUSRBTN_F1.Size = New System.Drawing.Size(104, 20)
        Me.txtUSRBTN_F1.TabIndex = 4
        Me.txtUSRBTN_F1.Text = ""
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(296, 80)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(88, 16)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "Caption"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(56, 80)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(224, 16)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Response Code"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboBox_USRBTN_F1
        '
        Me.ComboBox_USRBTN_F1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_USRBTN_F1.DropDownWidth = 480
        Me.ComboBox_USRBTN_F1.Location = New System.Drawing.Point(56, 104)
        Me.ComboBox_USRBTN_F1.MaxDropDownItems = 20
        Me.ComboBox_USRBTN_F1.Name = "ComboBox_USRBTN_F1"
        Me.ComboBox_USRBTN_F1.Size = New System.Drawing.Size(224, 21)
        Me.ComboBox_USRBTN_F1.TabIndex = 3
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(16, 104)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(32, 21)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "F1"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBox_OPT_Highlight_MEET
        '
        Me.CheckBox_OPT_Highlight_MEET.Location = New System.Drawing.Point(24, 368)
        Me.CheckBox_OPT_Highlight_MEET.Name = "CheckBox_OPT_Highlight_MEET"
        Me.CheckBox_OPT_Highlight_MEET.Size = New System.Drawing.Size(144, 24)
        Me.CheckBox_OPT_Highlight_MEET.TabIndex = 26
        Me.CheckBox_OPT_Highlight_MEET.Text = "Meet Tickets"
        '
        'ComboBoxColor_MEET
        '
        Me.ComboBoxColor_MEET.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxColor_MEET.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxColor_MEET.Enabled = False
        Me.ComboBoxColor_MEET.Location = New System.Drawing.Point(240, 368)
        Me.ComboBoxColor_MEET.Name = "ComboBoxColor_MEET"
        Me.ComboBoxColor_MEET.Size = New System.Drawing.Size(184, 21)
        Me.ComboBoxColor_MEET.TabIndex = 27
        '
        'SetupOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(506, 472)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SetupOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Setup Options"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage_Options.ResumeLayout(False)
        CType(Me.NumericUpDown_OPT_RefreshTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_Alerts.ResumeLayout(False)
        CType(Me.NumericUpDown_OPT_DueHours, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_ColumnsAL.ResumeLayout(False)
        Me.TabPage_ColumnsIR.ResumeLayout(False)
        Me.TabPage_UserButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
