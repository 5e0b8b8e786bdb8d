<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FormCustomerEmailSupplemental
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

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxType As System.Windows.Forms.ComboBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxLocalArea As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxSendTimes As System.Windows.Forms.ComboBox
    Friend WithEvents Label_SendTimes_Optional As System.Windows.Forms.Label
    Friend WithEvents Label_SendTime As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label_Name As System.Windows.Forms.Label
    Friend WithEvents Label_Email As System.Windows.Forms.Label
    Friend WithEvents ComboBoxMemberCode As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxSun As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxMon As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxTue As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxWed As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxThu As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFri As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSat As System.Windows.Forms.CheckBox
    Friend WithEvents Label_SendDays As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label_Name = New System.Windows.Forms.Label()
        Me.Label_Email = New System.Windows.Forms.Label()
        Me.ComboBoxType = New System.Windows.Forms.ComboBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.ComboBoxLocalArea = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label_SendTime = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBoxSendTimes = New System.Windows.Forms.ComboBox()
        Me.Label_SendTimes_Optional = New System.Windows.Forms.Label()
        Me.ComboBoxMemberCode = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label_SendDays = New System.Windows.Forms.Label()
        Me.CheckBoxSun = New System.Windows.Forms.CheckBox()
        Me.CheckBoxMon = New System.Windows.Forms.CheckBox()
        Me.CheckBoxTue = New System.Windows.Forms.CheckBox()
        Me.CheckBoxWed = New System.Windows.Forms.CheckBox()
        Me.CheckBoxThu = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFri = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSat = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(344, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 21
        Me.btnOK.Text = "&Add"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(344, 32)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 22
        Me.btnCancel.Text = "&Cancel"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 21)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "E-Mail Type"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_Name
        '
        Me.Label_Name.Location = New System.Drawing.Point(16, 288)
        Me.Label_Name.Name = "Label_Name"
        Me.Label_Name.Size = New System.Drawing.Size(72, 20)
        Me.Label_Name.TabIndex = 17
        Me.Label_Name.Text = "Name"
        Me.Label_Name.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_Email
        '
        Me.Label_Email.Location = New System.Drawing.Point(16, 312)
        Me.Label_Email.Name = "Label_Email"
        Me.Label_Email.Size = New System.Drawing.Size(72, 20)
        Me.Label_Email.TabIndex = 19
        Me.Label_Email.Text = "E-Mail"
        Me.Label_Email.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxType
        '
        Me.ComboBoxType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxType.Location = New System.Drawing.Point(96, 8)
        Me.ComboBoxType.Name = "ComboBoxType"
        Me.ComboBoxType.Size = New System.Drawing.Size(232, 21)
        Me.ComboBoxType.TabIndex = 0
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(96, 288)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(232, 20)
        Me.txtName.TabIndex = 18
        Me.txtName.Text = ""
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(96, 312)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(232, 20)
        Me.txtEmail.TabIndex = 20
        Me.txtEmail.Text = ""
        '
        'ComboBoxLocalArea
        '
        Me.ComboBoxLocalArea.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLocalArea.Location = New System.Drawing.Point(96, 40)
        Me.ComboBoxLocalArea.Name = "ComboBoxLocalArea"
        Me.ComboBoxLocalArea.Size = New System.Drawing.Size(232, 21)
        Me.ComboBoxLocalArea.TabIndex = 2
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(8, 40)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(80, 20)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "Local Area"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_SendTime
        '
        Me.Label_SendTime.Location = New System.Drawing.Point(16, 104)
        Me.Label_SendTime.Name = "Label_SendTime"
        Me.Label_SendTime.Size = New System.Drawing.Size(72, 20)
        Me.Label_SendTime.TabIndex = 5
        Me.Label_SendTime.Text = "Send Time"
        Me.Label_SendTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 184)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(400, 88)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Note on Send Time"
        '
        'Label5
        '
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(3, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(394, 69)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Send Time controls when and if a supplemental email is generated for this address" & _
        ".  Leaving this blank is the same as ""12am-12pm"" (always send, any time of the d" & _
        "ay).  To only allow emails to be sent to this address after hours, enter ""12am-6" & _
        "am,6pm-12pm"" or similar."
        '
        'ComboBoxSendTimes
        '
        Me.ComboBoxSendTimes.DropDownWidth = 320
        Me.ComboBoxSendTimes.Location = New System.Drawing.Point(96, 104)
        Me.ComboBoxSendTimes.MaxLength = 80
        Me.ComboBoxSendTimes.Name = "ComboBoxSendTimes"
        Me.ComboBoxSendTimes.Size = New System.Drawing.Size(232, 21)
        Me.ComboBoxSendTimes.TabIndex = 6
        '
        'Label_SendTimes_Optional
        '
        Me.Label_SendTimes_Optional.Location = New System.Drawing.Point(336, 104)
        Me.Label_SendTimes_Optional.Name = "Label_SendTimes_Optional"
        Me.Label_SendTimes_Optional.Size = New System.Drawing.Size(72, 20)
        Me.Label_SendTimes_Optional.TabIndex = 7
        Me.Label_SendTimes_Optional.Text = "(optional)"
        Me.Label_SendTimes_Optional.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxMemberCode
        '
        Me.ComboBoxMemberCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMemberCode.Location = New System.Drawing.Point(96, 72)
        Me.ComboBoxMemberCode.Name = "ComboBoxMemberCode"
        Me.ComboBoxMemberCode.Size = New System.Drawing.Size(232, 21)
        Me.ComboBoxMemberCode.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 20)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Member Code"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_SendDays
        '
        Me.Label_SendDays.Location = New System.Drawing.Point(16, 136)
        Me.Label_SendDays.Name = "Label_SendDays"
        Me.Label_SendDays.Size = New System.Drawing.Size(72, 20)
        Me.Label_SendDays.TabIndex = 8
        Me.Label_SendDays.Text = "Send Days"
        Me.Label_SendDays.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBoxSun
        '
        Me.CheckBoxSun.Location = New System.Drawing.Point(296, 160)
        Me.CheckBoxSun.Name = "CheckBoxSun"
        Me.CheckBoxSun.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxSun.TabIndex = 15
        Me.CheckBoxSun.Text = "Sun"
        '
        'CheckBoxMon
        '
        Me.CheckBoxMon.Location = New System.Drawing.Point(96, 136)
        Me.CheckBoxMon.Name = "CheckBoxMon"
        Me.CheckBoxMon.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxMon.TabIndex = 9
        Me.CheckBoxMon.Text = "Mon"
        '
        'CheckBoxTue
        '
        Me.CheckBoxTue.Location = New System.Drawing.Point(144, 136)
        Me.CheckBoxTue.Name = "CheckBoxTue"
        Me.CheckBoxTue.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxTue.TabIndex = 10
        Me.CheckBoxTue.Text = "Tue"
        '
        'CheckBoxWed
        '
        Me.CheckBoxWed.Location = New System.Drawing.Point(200, 136)
        Me.CheckBoxWed.Name = "CheckBoxWed"
        Me.CheckBoxWed.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxWed.TabIndex = 11
        Me.CheckBoxWed.Text = "Wed"
        '
        'CheckBoxThu
        '
        Me.CheckBoxThu.Location = New System.Drawing.Point(248, 136)
        Me.CheckBoxThu.Name = "CheckBoxThu"
        Me.CheckBoxThu.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxThu.TabIndex = 12
        Me.CheckBoxThu.Text = "Thu"
        '
        'CheckBoxFri
        '
        Me.CheckBoxFri.Location = New System.Drawing.Point(296, 136)
        Me.CheckBoxFri.Name = "CheckBoxFri"
        Me.CheckBoxFri.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxFri.TabIndex = 13
        Me.CheckBoxFri.Text = "Fri"
        '
        'CheckBoxSat
        '
        Me.CheckBoxSat.Location = New System.Drawing.Point(248, 160)
        Me.CheckBoxSat.Name = "CheckBoxSat"
        Me.CheckBoxSat.Size = New System.Drawing.Size(48, 16)
        Me.CheckBoxSat.TabIndex = 14
        Me.CheckBoxSat.Text = "Sat"
        '
        'FormCustomerEmailSupplemental
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(418, 358)
        Me.Controls.Add(Me.CheckBoxSat)
        Me.Controls.Add(Me.CheckBoxFri)
        Me.Controls.Add(Me.CheckBoxThu)
        Me.Controls.Add(Me.CheckBoxWed)
        Me.Controls.Add(Me.CheckBoxTue)
        Me.Controls.Add(Me.CheckBoxMon)
        Me.Controls.Add(Me.CheckBoxSun)
        Me.Controls.Add(Me.Label_SendDays)
        Me.Controls.Add(Me.ComboBoxMemberCode)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label_SendTimes_Optional)
        Me.Controls.Add(Me.ComboBoxSendTimes)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label_SendTime)
        Me.Controls.Add(Me.ComboBoxLocalArea)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.ComboBoxType)
        Me.Controls.Add(Me.Label_Email)
        Me.Controls.Add(Me.Label_Name)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCustomerEmailSupplemental"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Supplemental E-Mail Delivery"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
