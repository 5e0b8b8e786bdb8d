Partial Class FormPostResponse
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox_Response As System.Windows.Forms.GroupBox
    Friend WithEvents DateTimePickerLocateDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtWorkDone As System.Windows.Forms.TextBox
    Friend WithEvents txtRemarks As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxResponse As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage_PROCESS As System.Windows.Forms.TabPage
    Friend WithEvents TabPage_LOC_ASSIGN As System.Windows.Forms.TabPage
    Friend WithEvents CheckBoxLocatorOnlyMyTickets As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_CT As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_AL As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_IR As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckedListBoxMembers As System.Windows.Forms.CheckedListBox
    Friend WithEvents ComboBoxLocatorAL As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxLocatorIR As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CheckedListBoxLocators As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label_Summary As System.Windows.Forms.Label
    Friend WithEvents TextBox_WORK_COUNT As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_WORK_FEET As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox_WORK_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnShowQueue As System.Windows.Forms.Button
    Friend WithEvents Label_WORK_TYPE As System.Windows.Forms.Label
    Friend WithEvents Label_WORK_COUNT As System.Windows.Forms.Label
    Friend WithEvents Label_WORK_FEET As System.Windows.Forms.Label
    Friend WithEvents Label_Remarks As System.Windows.Forms.Label
    Friend WithEvents Label_Work_Done As System.Windows.Forms.Label
    Friend WithEvents txtContacted As System.Windows.Forms.TextBox
    Friend WithEvents Label_Contacted As System.Windows.Forms.Label
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.GroupBox_Response = New System.Windows.Forms.GroupBox
        Me.txtContacted = New System.Windows.Forms.TextBox
        Me.Label_Contacted = New System.Windows.Forms.Label
        Me.TextBox_WORK_COUNT = New System.Windows.Forms.TextBox
        Me.TextBox_WORK_FEET = New System.Windows.Forms.TextBox
        Me.ComboBox_WORK_TYPE = New System.Windows.Forms.ComboBox
        Me.Label_WORK_TYPE = New System.Windows.Forms.Label
        Me.Label_WORK_COUNT = New System.Windows.Forms.Label
        Me.Label_WORK_FEET = New System.Windows.Forms.Label
        Me.DateTimePickerLocateDate = New System.Windows.Forms.DateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtWorkDone = New System.Windows.Forms.TextBox
        Me.txtRemarks = New System.Windows.Forms.TextBox
        Me.ComboBoxResponse = New System.Windows.Forms.ComboBox
        Me.Label_Remarks = New System.Windows.Forms.Label
        Me.Label_Work_Done = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage_PROCESS = New System.Windows.Forms.TabPage
        Me.CheckedListBoxLocators = New System.Windows.Forms.CheckedListBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.CheckBoxLocatorOnlyMyTickets = New System.Windows.Forms.CheckBox
        Me.CheckBox_CT = New System.Windows.Forms.CheckBox
        Me.CheckBox_AL = New System.Windows.Forms.CheckBox
        Me.CheckBox_IR = New System.Windows.Forms.CheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.CheckedListBoxMembers = New System.Windows.Forms.CheckedListBox
        Me.TabPage_LOC_ASSIGN = New System.Windows.Forms.TabPage
        Me.Label9 = New System.Windows.Forms.Label
        Me.ComboBoxLocatorAL = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.ComboBoxLocatorIR = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label_Summary = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btnShowQueue = New System.Windows.Forms.Button
        Me.GroupBox_Response.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage_PROCESS.SuspendLayout()
        Me.TabPage_LOC_ASSIGN.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(472, 56)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(472, 32)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&SUBMIT"
        '
        'GroupBox_Response
        '
        Me.GroupBox_Response.Controls.Add(Me.txtContacted)
        Me.GroupBox_Response.Controls.Add(Me.Label_Contacted)
        Me.GroupBox_Response.Controls.Add(Me.TextBox_WORK_COUNT)
        Me.GroupBox_Response.Controls.Add(Me.TextBox_WORK_FEET)
        Me.GroupBox_Response.Controls.Add(Me.ComboBox_WORK_TYPE)
        Me.GroupBox_Response.Controls.Add(Me.Label_WORK_TYPE)
        Me.GroupBox_Response.Controls.Add(Me.Label_WORK_COUNT)
        Me.GroupBox_Response.Controls.Add(Me.Label_WORK_FEET)
        Me.GroupBox_Response.Controls.Add(Me.DateTimePickerLocateDate)
        Me.GroupBox_Response.Controls.Add(Me.Label3)
        Me.GroupBox_Response.Controls.Add(Me.txtWorkDone)
        Me.GroupBox_Response.Controls.Add(Me.txtRemarks)
        Me.GroupBox_Response.Controls.Add(Me.ComboBoxResponse)
        Me.GroupBox_Response.Controls.Add(Me.Label_Remarks)
        Me.GroupBox_Response.Controls.Add(Me.Label_Work_Done)
        Me.GroupBox_Response.Controls.Add(Me.Label10)
        Me.GroupBox_Response.Location = New System.Drawing.Point(8, 24)
        Me.GroupBox_Response.Name = "GroupBox_Response"
        Me.GroupBox_Response.Size = New System.Drawing.Size(456, 264)
        Me.GroupBox_Response.TabIndex = 0
        Me.GroupBox_Response.TabStop = False
        Me.GroupBox_Response.Text = "RESPONSE"
        '
        'txtContacted
        '
        Me.txtContacted.Location = New System.Drawing.Point(88, 192)
        Me.txtContacted.MaxLength = 40
        Me.txtContacted.Name = "txtContacted"
        Me.txtContacted.Size = New System.Drawing.Size(336, 20)
        Me.txtContacted.TabIndex = 12
        Me.txtContacted.Text = ""
        '
        'Label_Contacted
        '
        Me.Label_Contacted.Location = New System.Drawing.Point(16, 192)
        Me.Label_Contacted.Name = "Label_Contacted"
        Me.Label_Contacted.Size = New System.Drawing.Size(64, 24)
        Me.Label_Contacted.TabIndex = 11
        Me.Label_Contacted.Text = "Contacted"
        Me.Label_Contacted.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox_WORK_COUNT
        '
        Me.TextBox_WORK_COUNT.Location = New System.Drawing.Point(152, 136)
        Me.TextBox_WORK_COUNT.MaxLength = 8
        Me.TextBox_WORK_COUNT.Name = "TextBox_WORK_COUNT"
        Me.TextBox_WORK_COUNT.Size = New System.Drawing.Size(80, 20)
        Me.TextBox_WORK_COUNT.TabIndex = 8
        Me.TextBox_WORK_COUNT.Text = "0"
        '
        'TextBox_WORK_FEET
        '
        Me.TextBox_WORK_FEET.Location = New System.Drawing.Point(152, 112)
        Me.TextBox_WORK_FEET.MaxLength = 8
        Me.TextBox_WORK_FEET.Name = "TextBox_WORK_FEET"
        Me.TextBox_WORK_FEET.Size = New System.Drawing.Size(80, 20)
        Me.TextBox_WORK_FEET.TabIndex = 6
        Me.TextBox_WORK_FEET.Text = "0"
        '
        'ComboBox_WORK_TYPE
        '
        Me.ComboBox_WORK_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_WORK_TYPE.Location = New System.Drawing.Point(152, 88)
        Me.ComboBox_WORK_TYPE.Name = "ComboBox_WORK_TYPE"
        Me.ComboBox_WORK_TYPE.Size = New System.Drawing.Size(216, 21)
        Me.ComboBox_WORK_TYPE.TabIndex = 4
        '
        'Label_WORK_TYPE
        '
        Me.Label_WORK_TYPE.Location = New System.Drawing.Point(16, 88)
        Me.Label_WORK_TYPE.Name = "Label_WORK_TYPE"
        Me.Label_WORK_TYPE.Size = New System.Drawing.Size(128, 21)
        Me.Label_WORK_TYPE.TabIndex = 3
        Me.Label_WORK_TYPE.Text = "WORK TYPE"
        Me.Label_WORK_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_WORK_COUNT
        '
        Me.Label_WORK_COUNT.Location = New System.Drawing.Point(16, 136)
        Me.Label_WORK_COUNT.Name = "Label_WORK_COUNT"
        Me.Label_WORK_COUNT.Size = New System.Drawing.Size(128, 20)
        Me.Label_WORK_COUNT.TabIndex = 7
        Me.Label_WORK_COUNT.Text = "WORK COUNT"
        Me.Label_WORK_COUNT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_WORK_FEET
        '
        Me.Label_WORK_FEET.Location = New System.Drawing.Point(16, 112)
        Me.Label_WORK_FEET.Name = "Label_WORK_FEET"
        Me.Label_WORK_FEET.Size = New System.Drawing.Size(128, 20)
        Me.Label_WORK_FEET.TabIndex = 5
        Me.Label_WORK_FEET.Text = "WORK FEET"
        Me.Label_WORK_FEET.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DateTimePickerLocateDate
        '
        Me.DateTimePickerLocateDate.CustomFormat = "ddd, MMM dd yyyy 'at' hh':'mm tt"
        Me.DateTimePickerLocateDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePickerLocateDate.Location = New System.Drawing.Point(88, 56)
        Me.DateTimePickerLocateDate.Name = "DateTimePickerLocateDate"
        Me.DateTimePickerLocateDate.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 24)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Located"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtWorkDone
        '
        Me.txtWorkDone.Location = New System.Drawing.Point(88, 168)
        Me.txtWorkDone.MaxLength = 80
        Me.txtWorkDone.Name = "txtWorkDone"
        Me.txtWorkDone.Size = New System.Drawing.Size(336, 20)
        Me.txtWorkDone.TabIndex = 10
        Me.txtWorkDone.Text = ""
        '
        'txtRemarks
        '
        Me.txtRemarks.AcceptsReturn = True
        Me.txtRemarks.Location = New System.Drawing.Point(88, 216)
        Me.txtRemarks.MaxLength = 255
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.Size = New System.Drawing.Size(336, 40)
        Me.txtRemarks.TabIndex = 14
        Me.txtRemarks.Text = ""
        '
        'ComboBoxResponse
        '
        Me.ComboBoxResponse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxResponse.Location = New System.Drawing.Point(88, 24)
        Me.ComboBoxResponse.Name = "ComboBoxResponse"
        Me.ComboBoxResponse.Size = New System.Drawing.Size(336, 21)
        Me.ComboBoxResponse.TabIndex = 0
        '
        'Label_Remarks
        '
        Me.Label_Remarks.Location = New System.Drawing.Point(16, 216)
        Me.Label_Remarks.Name = "Label_Remarks"
        Me.Label_Remarks.Size = New System.Drawing.Size(64, 24)
        Me.Label_Remarks.TabIndex = 13
        Me.Label_Remarks.Text = "Remarks"
        Me.Label_Remarks.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_Work_Done
        '
        Me.Label_Work_Done.Location = New System.Drawing.Point(16, 168)
        Me.Label_Work_Done.Name = "Label_Work_Done"
        Me.Label_Work_Done.Size = New System.Drawing.Size(64, 24)
        Me.Label_Work_Done.TabIndex = 9
        Me.Label_Work_Done.Text = "Work Done"
        Me.Label_Work_Done.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(16, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 24)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Response"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControl1
        '
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.TabControl1.Controls.Add(Me.TabPage_PROCESS)
        Me.TabControl1.Controls.Add(Me.TabPage_LOC_ASSIGN)
        Me.TabControl1.Location = New System.Drawing.Point(8, 296)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(456, 232)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage_PROCESS
        '
        Me.TabPage_PROCESS.Controls.Add(Me.CheckedListBoxLocators)
        Me.TabPage_PROCESS.Controls.Add(Me.Label8)
        Me.TabPage_PROCESS.Controls.Add(Me.CheckBoxLocatorOnlyMyTickets)
        Me.TabPage_PROCESS.Controls.Add(Me.CheckBox_CT)
        Me.TabPage_PROCESS.Controls.Add(Me.CheckBox_AL)
        Me.TabPage_PROCESS.Controls.Add(Me.CheckBox_IR)
        Me.TabPage_PROCESS.Controls.Add(Me.Label7)
        Me.TabPage_PROCESS.Controls.Add(Me.Label2)
        Me.TabPage_PROCESS.Controls.Add(Me.CheckedListBoxMembers)
        Me.TabPage_PROCESS.Location = New System.Drawing.Point(4, 25)
        Me.TabPage_PROCESS.Name = "TabPage_PROCESS"
        Me.TabPage_PROCESS.Size = New System.Drawing.Size(448, 203)
        Me.TabPage_PROCESS.TabIndex = 0
        Me.TabPage_PROCESS.Text = "Process"
        '
        'CheckedListBoxLocators
        '
        Me.CheckedListBoxLocators.Location = New System.Drawing.Point(88, 116)
        Me.CheckedListBoxLocators.Name = "CheckedListBoxLocators"
        Me.CheckedListBoxLocators.Size = New System.Drawing.Size(336, 79)
        Me.CheckedListBoxLocators.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 116)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 24)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "AL Locators"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CheckBoxLocatorOnlyMyTickets
        '
        Me.CheckBoxLocatorOnlyMyTickets.Enabled = False
        Me.CheckBoxLocatorOnlyMyTickets.Location = New System.Drawing.Point(280, 72)
        Me.CheckBoxLocatorOnlyMyTickets.Name = "CheckBoxLocatorOnlyMyTickets"
        Me.CheckBoxLocatorOnlyMyTickets.Size = New System.Drawing.Size(160, 40)
        Me.CheckBoxLocatorOnlyMyTickets.TabIndex = 6
        Me.CheckBoxLocatorOnlyMyTickets.Text = "Post Response(s) only to tickets assigned to me"
        Me.CheckBoxLocatorOnlyMyTickets.Visible = False
        '
        'CheckBox_CT
        '
        Me.CheckBox_CT.Location = New System.Drawing.Point(280, 56)
        Me.CheckBox_CT.Name = "CheckBox_CT"
        Me.CheckBox_CT.Size = New System.Drawing.Size(120, 16)
        Me.CheckBox_CT.TabIndex = 5
        Me.CheckBox_CT.Text = "CT (Completed)"
        '
        'CheckBox_AL
        '
        Me.CheckBox_AL.Location = New System.Drawing.Point(280, 36)
        Me.CheckBox_AL.Name = "CheckBox_AL"
        Me.CheckBox_AL.Size = New System.Drawing.Size(120, 16)
        Me.CheckBox_AL.TabIndex = 4
        Me.CheckBox_AL.Text = "AL (Assigned)"
        '
        'CheckBox_IR
        '
        Me.CheckBox_IR.Location = New System.Drawing.Point(280, 16)
        Me.CheckBox_IR.Name = "CheckBox_IR"
        Me.CheckBox_IR.Size = New System.Drawing.Size(120, 16)
        Me.CheckBox_IR.TabIndex = 3
        Me.CheckBox_IR.Text = "IR (Initial Receive)"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(224, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 56)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Stage"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 24)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Members"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CheckedListBoxMembers
        '
        Me.CheckedListBoxMembers.Location = New System.Drawing.Point(88, 16)
        Me.CheckedListBoxMembers.Name = "CheckedListBoxMembers"
        Me.CheckedListBoxMembers.Size = New System.Drawing.Size(128, 94)
        Me.CheckedListBoxMembers.TabIndex = 1
        '
        'TabPage_LOC_ASSIGN
        '
        Me.TabPage_LOC_ASSIGN.Controls.Add(Me.Label9)
        Me.TabPage_LOC_ASSIGN.Controls.Add(Me.ComboBoxLocatorAL)
        Me.TabPage_LOC_ASSIGN.Controls.Add(Me.Label15)
        Me.TabPage_LOC_ASSIGN.Controls.Add(Me.ComboBoxLocatorIR)
        Me.TabPage_LOC_ASSIGN.Controls.Add(Me.Label1)
        Me.TabPage_LOC_ASSIGN.Location = New System.Drawing.Point(4, 25)
        Me.TabPage_LOC_ASSIGN.Name = "TabPage_LOC_ASSIGN"
        Me.TabPage_LOC_ASSIGN.Size = New System.Drawing.Size(448, 203)
        Me.TabPage_LOC_ASSIGN.TabIndex = 1
        Me.TabPage_LOC_ASSIGN.Text = "Assign Locator"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(32, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(392, 32)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Optionally Assign or Re-Assign Locator for IR and/or AL Tickets"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboBoxLocatorAL
        '
        Me.ComboBoxLocatorAL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLocatorAL.Location = New System.Drawing.Point(88, 88)
        Me.ComboBoxLocatorAL.Name = "ComboBoxLocatorAL"
        Me.ComboBoxLocatorAL.Size = New System.Drawing.Size(336, 21)
        Me.ComboBoxLocatorAL.TabIndex = 2
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(16, 88)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(64, 24)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "AL"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxLocatorIR
        '
        Me.ComboBoxLocatorIR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLocatorIR.Location = New System.Drawing.Point(88, 56)
        Me.ComboBoxLocatorIR.Name = "ComboBoxLocatorIR"
        Me.ComboBoxLocatorIR.Size = New System.Drawing.Size(336, 21)
        Me.ComboBoxLocatorIR.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 24)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "IR"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_Summary
        '
        Me.Label_Summary.BackColor = System.Drawing.Color.White
        Me.Label_Summary.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label_Summary.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Summary.Location = New System.Drawing.Point(0, 0)
        Me.Label_Summary.Name = "Label_Summary"
        Me.Label_Summary.Size = New System.Drawing.Size(554, 20)
        Me.Label_Summary.TabIndex = 5
        Me.Label_Summary.Text = "<Summary Of Operation>"
        Me.Label_Summary.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 50
        '
        'btnShowQueue
        '
        Me.btnShowQueue.Location = New System.Drawing.Point(472, 88)
        Me.btnShowQueue.Name = "btnShowQueue"
        Me.btnShowQueue.Size = New System.Drawing.Size(72, 40)
        Me.btnShowQueue.TabIndex = 4
        Me.btnShowQueue.Text = "Show &Queue"
        '
        'FormPostResponse
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(554, 528)
        Me.Controls.Add(Me.btnShowQueue)
        Me.Controls.Add(Me.Label_Summary)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox_Response)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPostResponse"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Post Responses"
        Me.GroupBox_Response.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage_PROCESS.ResumeLayout(False)
        Me.TabPage_LOC_ASSIGN.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
