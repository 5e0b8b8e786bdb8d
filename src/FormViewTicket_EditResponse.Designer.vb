Partial Class FormViewTicket_EditResponse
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
	Friend WithEvents Label_Member As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label_WORK_TYPE As System.Windows.Forms.Label
	Friend WithEvents Label_WORK_FEET As System.Windows.Forms.Label
	Friend WithEvents Label_WORK_COUNT As System.Windows.Forms.Label
	Friend WithEvents Label_Work_Done As System.Windows.Forms.Label
	Friend WithEvents Label_Contacted As System.Windows.Forms.Label
	Friend WithEvents Label_Remarks As System.Windows.Forms.Label
	Friend WithEvents ComboBoxResponse As System.Windows.Forms.ComboBox
	Friend WithEvents DateTimePickerLocateDate As System.Windows.Forms.DateTimePicker
	Friend WithEvents ComboBoxLocator As System.Windows.Forms.ComboBox
	Friend WithEvents ComboBox_WORK_TYPE As System.Windows.Forms.ComboBox
	Friend WithEvents TextBox_WORK_FEET As System.Windows.Forms.TextBox
	Friend WithEvents TextBox_WORK_COUNT As System.Windows.Forms.TextBox
	Friend WithEvents txtWorkDone As System.Windows.Forms.TextBox
	Friend WithEvents txtContacted As System.Windows.Forms.TextBox
	Friend WithEvents txtRemarks As System.Windows.Forms.TextBox
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label_Member = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label_WORK_TYPE = New System.Windows.Forms.Label()
        Me.Label_WORK_FEET = New System.Windows.Forms.Label()
        Me.Label_WORK_COUNT = New System.Windows.Forms.Label()
        Me.Label_Work_Done = New System.Windows.Forms.Label()
        Me.Label_Contacted = New System.Windows.Forms.Label()
        Me.Label_Remarks = New System.Windows.Forms.Label()
        Me.ComboBoxResponse = New System.Windows.Forms.ComboBox()
        Me.DateTimePickerLocateDate = New System.Windows.Forms.DateTimePicker()
        Me.ComboBoxLocator = New System.Windows.Forms.ComboBox()
        Me.ComboBox_WORK_TYPE = New System.Windows.Forms.ComboBox()
        Me.TextBox_WORK_FEET = New System.Windows.Forms.TextBox()
        Me.TextBox_WORK_COUNT = New System.Windows.Forms.TextBox()
        Me.txtWorkDone = New System.Windows.Forms.TextBox()
        Me.txtContacted = New System.Windows.Forms.TextBox()
        Me.txtRemarks = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label_Member
        '
        Me.Label_Member.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Member.Location = New System.Drawing.Point(16, 12)
        Me.Label_Member.Name = "Label_Member"
        Me.Label_Member.Size = New System.Drawing.Size(440, 20)
        Me.Label_Member.TabIndex = 0
        Me.Label_Member.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Response"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxResponse
        '
        Me.ComboBoxResponse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxResponse.Location = New System.Drawing.Point(136, 40)
        Me.ComboBoxResponse.Name = "ComboBoxResponse"
        Me.ComboBoxResponse.Size = New System.Drawing.Size(336, 21)
        Me.ComboBoxResponse.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Located"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DateTimePickerLocateDate
        '
        Me.DateTimePickerLocateDate.CustomFormat = "M/d/yyyy h:mm tt"
        Me.DateTimePickerLocateDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DateTimePickerLocateDate.Location = New System.Drawing.Point(136, 68)
        Me.DateTimePickerLocateDate.Name = "DateTimePickerLocateDate"
        Me.DateTimePickerLocateDate.Size = New System.Drawing.Size(200, 20)
        Me.DateTimePickerLocateDate.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 20)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Locator"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxLocator
        '
        Me.ComboBoxLocator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLocator.Location = New System.Drawing.Point(136, 96)
        Me.ComboBoxLocator.Name = "ComboBoxLocator"
        Me.ComboBoxLocator.Size = New System.Drawing.Size(336, 21)
        Me.ComboBoxLocator.TabIndex = 6
        '
        'Label_WORK_TYPE
        '
        Me.Label_WORK_TYPE.Location = New System.Drawing.Point(16, 124)
        Me.Label_WORK_TYPE.Name = "Label_WORK_TYPE"
        Me.Label_WORK_TYPE.Size = New System.Drawing.Size(112, 20)
        Me.Label_WORK_TYPE.TabIndex = 7
        Me.Label_WORK_TYPE.Text = "Work Type"
        Me.Label_WORK_TYPE.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBox_WORK_TYPE
        '
        Me.ComboBox_WORK_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_WORK_TYPE.Location = New System.Drawing.Point(136, 124)
        Me.ComboBox_WORK_TYPE.Name = "ComboBox_WORK_TYPE"
        Me.ComboBox_WORK_TYPE.Size = New System.Drawing.Size(216, 21)
        Me.ComboBox_WORK_TYPE.TabIndex = 8
        '
        'Label_WORK_FEET
        '
        Me.Label_WORK_FEET.Location = New System.Drawing.Point(16, 150)
        Me.Label_WORK_FEET.Name = "Label_WORK_FEET"
        Me.Label_WORK_FEET.Size = New System.Drawing.Size(112, 20)
        Me.Label_WORK_FEET.TabIndex = 9
        Me.Label_WORK_FEET.Text = "Feet"
        Me.Label_WORK_FEET.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox_WORK_FEET
        '
        Me.TextBox_WORK_FEET.MaxLength = 9
        Me.TextBox_WORK_FEET.Location = New System.Drawing.Point(136, 150)
        Me.TextBox_WORK_FEET.Name = "TextBox_WORK_FEET"
        Me.TextBox_WORK_FEET.Size = New System.Drawing.Size(80, 20)
        Me.TextBox_WORK_FEET.TabIndex = 10
        '
        'Label_WORK_COUNT
        '
        Me.Label_WORK_COUNT.Location = New System.Drawing.Point(16, 176)
        Me.Label_WORK_COUNT.Name = "Label_WORK_COUNT"
        Me.Label_WORK_COUNT.Size = New System.Drawing.Size(112, 20)
        Me.Label_WORK_COUNT.TabIndex = 11
        Me.Label_WORK_COUNT.Text = "Count"
        Me.Label_WORK_COUNT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox_WORK_COUNT
        '
        Me.TextBox_WORK_COUNT.MaxLength = 9
        Me.TextBox_WORK_COUNT.Location = New System.Drawing.Point(136, 176)
        Me.TextBox_WORK_COUNT.Name = "TextBox_WORK_COUNT"
        Me.TextBox_WORK_COUNT.Size = New System.Drawing.Size(80, 20)
        Me.TextBox_WORK_COUNT.TabIndex = 12
        '
        'Label_Work_Done
        '
        Me.Label_Work_Done.Location = New System.Drawing.Point(16, 202)
        Me.Label_Work_Done.Name = "Label_Work_Done"
        Me.Label_Work_Done.Size = New System.Drawing.Size(112, 20)
        Me.Label_Work_Done.TabIndex = 13
        Me.Label_Work_Done.Text = "Work Done"
        Me.Label_Work_Done.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtWorkDone
        '
        Me.txtWorkDone.MaxLength = 80
        Me.txtWorkDone.Location = New System.Drawing.Point(136, 202)
        Me.txtWorkDone.Name = "txtWorkDone"
        Me.txtWorkDone.Size = New System.Drawing.Size(336, 20)
        Me.txtWorkDone.TabIndex = 14
        '
        'Label_Contacted
        '
        Me.Label_Contacted.Location = New System.Drawing.Point(16, 228)
        Me.Label_Contacted.Name = "Label_Contacted"
        Me.Label_Contacted.Size = New System.Drawing.Size(112, 20)
        Me.Label_Contacted.TabIndex = 15
        Me.Label_Contacted.Text = "Contacted"
        Me.Label_Contacted.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtContacted
        '
        Me.txtContacted.MaxLength = 40
        Me.txtContacted.Location = New System.Drawing.Point(136, 228)
        Me.txtContacted.Name = "txtContacted"
        Me.txtContacted.Size = New System.Drawing.Size(336, 20)
        Me.txtContacted.TabIndex = 16
        '
        'Label_Remarks
        '
        Me.Label_Remarks.Location = New System.Drawing.Point(16, 254)
        Me.Label_Remarks.Name = "Label_Remarks"
        Me.Label_Remarks.Size = New System.Drawing.Size(112, 20)
        Me.Label_Remarks.TabIndex = 17
        Me.Label_Remarks.Text = "Remarks"
        Me.Label_Remarks.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRemarks
        '
        Me.txtRemarks.MaxLength = 255
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Location = New System.Drawing.Point(136, 254)
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.Size = New System.Drawing.Size(336, 40)
        Me.txtRemarks.TabIndex = 18
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(488, 40)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 19
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(488, 68)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 20
        Me.btnCancel.Text = "&Cancel"
        '
        'FormViewTicket_EditResponse
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(572, 306)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtRemarks)
        Me.Controls.Add(Me.txtContacted)
        Me.Controls.Add(Me.txtWorkDone)
        Me.Controls.Add(Me.TextBox_WORK_COUNT)
        Me.Controls.Add(Me.TextBox_WORK_FEET)
        Me.Controls.Add(Me.ComboBox_WORK_TYPE)
        Me.Controls.Add(Me.ComboBoxLocator)
        Me.Controls.Add(Me.DateTimePickerLocateDate)
        Me.Controls.Add(Me.ComboBoxResponse)
        Me.Controls.Add(Me.Label_Remarks)
        Me.Controls.Add(Me.Label_Contacted)
        Me.Controls.Add(Me.Label_Work_Done)
        Me.Controls.Add(Me.Label_WORK_COUNT)
        Me.Controls.Add(Me.Label_WORK_FEET)
        Me.Controls.Add(Me.Label_WORK_TYPE)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label_Member)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormViewTicket_EditResponse"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Response"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
