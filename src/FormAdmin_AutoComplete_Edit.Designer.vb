Partial Class FormAdmin_AutoComplete_Edit
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ComboBoxPlace As System.Windows.Forms.ComboBox
    Friend WithEvents txtStreet As System.Windows.Forms.TextBox
    Friend WithEvents txtSubdivision As System.Windows.Forms.TextBox
    Friend WithEvents txtKeyword As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxType As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxPriority As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCounty As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxState As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxMemberCode As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCallCenter As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownWeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents ComboBoxResponseCode As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtCaller As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtCallerPhone As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtDoneFor As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtWorkType As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxLocalArea As System.Windows.Forms.ComboBox
    'NOTE: the following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ComboBoxPlace = New System.Windows.Forms.ComboBox
        Me.txtStreet = New System.Windows.Forms.TextBox
        Me.txtSubdivision = New System.Windows.Forms.TextBox
        Me.txtKeyword = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.ComboBoxType = New System.Windows.Forms.ComboBox
        Me.ComboBoxPriority = New System.Windows.Forms.ComboBox
        Me.ComboBoxCounty = New System.Windows.Forms.ComboBox
        Me.ComboBoxState = New System.Windows.Forms.ComboBox
        Me.ComboBoxMemberCode = New System.Windows.Forms.ComboBox
        Me.ComboBoxCallCenter = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.NumericUpDownWeight = New System.Windows.Forms.NumericUpDown
        Me.ComboBoxResponseCode = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.CheckBoxEnabled = New System.Windows.Forms.CheckBox
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtCompany = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtCaller = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtCallerPhone = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtDoneFor = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtWorkType = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.ComboBoxLocalArea = New System.Windows.Forms.ComboBox
        Me.Label20 = New System.Windows.Forms.Label
        CType(Me.NumericUpDownWeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ComboBoxPlace
        '
        Me.ComboBoxPlace.DropDownWidth = 240
        Me.ComboBoxPlace.Location = New System.Drawing.Point(120, 280)
        Me.ComboBoxPlace.MaxDropDownItems = 20
        Me.ComboBoxPlace.Name = "ComboBoxPlace"
        Me.ComboBoxPlace.Size = New System.Drawing.Size(256, 21)
        Me.ComboBoxPlace.TabIndex = 19
        '
        'txtStreet
        '
        Me.txtStreet.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtStreet.Location = New System.Drawing.Point(120, 352)
        Me.txtStreet.MaxLength = 80
        Me.txtStreet.Name = "txtStreet"
        Me.txtStreet.Size = New System.Drawing.Size(256, 20)
        Me.txtStreet.TabIndex = 25
        Me.txtStreet.Text = ""
        '
        'txtSubdivision
        '
        Me.txtSubdivision.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSubdivision.Location = New System.Drawing.Point(120, 304)
        Me.txtSubdivision.MaxLength = 50
        Me.txtSubdivision.Name = "txtSubdivision"
        Me.txtSubdivision.Size = New System.Drawing.Size(256, 20)
        Me.txtSubdivision.TabIndex = 21
        Me.txtSubdivision.Text = ""
        '
        'txtKeyword
        '
        Me.txtKeyword.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtKeyword.Location = New System.Drawing.Point(120, 504)
        Me.txtKeyword.MaxLength = 80
        Me.txtKeyword.Name = "txtKeyword"
        Me.txtKeyword.Size = New System.Drawing.Size(256, 20)
        Me.txtKeyword.TabIndex = 37
        Me.txtKeyword.Text = ""
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(16, 352)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 21)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "Street"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(16, 304)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(96, 21)
        Me.Label13.TabIndex = 20
        Me.Label13.Text = "Subdivision"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxType
        '
        Me.ComboBoxType.Location = New System.Drawing.Point(120, 184)
        Me.ComboBoxType.MaxDropDownItems = 20
        Me.ComboBoxType.MaxLength = 12
        Me.ComboBoxType.Name = "ComboBoxType"
        Me.ComboBoxType.Size = New System.Drawing.Size(96, 21)
        Me.ComboBoxType.TabIndex = 11
        '
        'ComboBoxPriority
        '
        Me.ComboBoxPriority.Location = New System.Drawing.Point(120, 160)
        Me.ComboBoxPriority.MaxDropDownItems = 20
        Me.ComboBoxPriority.MaxLength = 12
        Me.ComboBoxPriority.Name = "ComboBoxPriority"
        Me.ComboBoxPriority.Size = New System.Drawing.Size(96, 21)
        Me.ComboBoxPriority.TabIndex = 9
        '
        'ComboBoxCounty
        '
        Me.ComboBoxCounty.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCounty.DropDownWidth = 240
        Me.ComboBoxCounty.Location = New System.Drawing.Point(120, 256)
        Me.ComboBoxCounty.MaxDropDownItems = 20
        Me.ComboBoxCounty.Name = "ComboBoxCounty"
        Me.ComboBoxCounty.Size = New System.Drawing.Size(160, 21)
        Me.ComboBoxCounty.TabIndex = 17
        '
        'ComboBoxState
        '
        Me.ComboBoxState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxState.Location = New System.Drawing.Point(120, 232)
        Me.ComboBoxState.MaxDropDownItems = 20
        Me.ComboBoxState.Name = "ComboBoxState"
        Me.ComboBoxState.Size = New System.Drawing.Size(72, 21)
        Me.ComboBoxState.TabIndex = 15
        '
        'ComboBoxMemberCode
        '
        Me.ComboBoxMemberCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMemberCode.Location = New System.Drawing.Point(120, 136)
        Me.ComboBoxMemberCode.MaxDropDownItems = 20
        Me.ComboBoxMemberCode.Name = "ComboBoxMemberCode"
        Me.ComboBoxMemberCode.Size = New System.Drawing.Size(160, 21)
        Me.ComboBoxMemberCode.TabIndex = 7
        '
        'ComboBoxCallCenter
        '
        Me.ComboBoxCallCenter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCallCenter.Location = New System.Drawing.Point(120, 112)
        Me.ComboBoxCallCenter.MaxDropDownItems = 20
        Me.ComboBoxCallCenter.Name = "ComboBoxCallCenter"
        Me.ComboBoxCallCenter.Size = New System.Drawing.Size(272, 21)
        Me.ComboBoxCallCenter.TabIndex = 5
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(16, 184)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 21)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Ticket Type"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(16, 160)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 21)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Ticket Priority"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 136)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(96, 21)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Member Code"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 504)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 21)
        Me.Label6.TabIndex = 36
        Me.Label6.Text = "Keyword"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 280)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 21)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Place"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 256)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 21)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "County"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 232)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 21)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "State"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 21)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Call Center"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 88)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(296, 16)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Select one or more criteria for Auto-Completing ticket:"
        '
        'NumericUpDownWeight
        '
        Me.NumericUpDownWeight.Location = New System.Drawing.Point(120, 56)
        Me.NumericUpDownWeight.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NumericUpDownWeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownWeight.Name = "NumericUpDownWeight"
        Me.NumericUpDownWeight.Size = New System.Drawing.Size(64, 20)
        Me.NumericUpDownWeight.TabIndex = 2
        Me.NumericUpDownWeight.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'ComboBoxResponseCode
        '
        Me.ComboBoxResponseCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxResponseCode.Location = New System.Drawing.Point(120, 32)
        Me.ComboBoxResponseCode.MaxDropDownItems = 20
        Me.ComboBoxResponseCode.Name = "ComboBoxResponseCode"
        Me.ComboBoxResponseCode.Size = New System.Drawing.Size(272, 21)
        Me.ComboBoxResponseCode.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 21)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Rule Weight"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 21)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "Response Code"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(408, 36)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 39
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(408, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 38
        Me.btnOK.Text = "&OK"
        '
        'CheckBoxEnabled
        '
        Me.CheckBoxEnabled.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxEnabled.Location = New System.Drawing.Point(120, 8)
        Me.CheckBoxEnabled.Name = "CheckBoxEnabled"
        Me.CheckBoxEnabled.Size = New System.Drawing.Size(128, 16)
        Me.CheckBoxEnabled.TabIndex = 40
        Me.CheckBoxEnabled.Text = "Rule Enabled"
        '
        'txtAddress
        '
        Me.txtAddress.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAddress.Location = New System.Drawing.Point(120, 328)
        Me.txtAddress.MaxLength = 80
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(88, 20)
        Me.txtAddress.TabIndex = 23
        Me.txtAddress.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 328)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 21)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Address"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCompany
        '
        Me.txtCompany.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCompany.Location = New System.Drawing.Point(120, 384)
        Me.txtCompany.MaxLength = 80
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(256, 20)
        Me.txtCompany.TabIndex = 27
        Me.txtCompany.Text = ""
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(16, 384)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(96, 21)
        Me.Label15.TabIndex = 26
        Me.Label15.Text = "Company"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCaller
        '
        Me.txtCaller.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCaller.Location = New System.Drawing.Point(120, 408)
        Me.txtCaller.MaxLength = 80
        Me.txtCaller.Name = "txtCaller"
        Me.txtCaller.Size = New System.Drawing.Size(256, 20)
        Me.txtCaller.TabIndex = 29
        Me.txtCaller.Text = ""
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(16, 408)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(96, 21)
        Me.Label16.TabIndex = 28
        Me.Label16.Text = "Caller"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCallerPhone
        '
        Me.txtCallerPhone.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCallerPhone.Location = New System.Drawing.Point(120, 432)
        Me.txtCallerPhone.MaxLength = 80
        Me.txtCallerPhone.Name = "txtCallerPhone"
        Me.txtCallerPhone.Size = New System.Drawing.Size(112, 20)
        Me.txtCallerPhone.TabIndex = 31
        Me.txtCallerPhone.Text = ""
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(16, 432)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(96, 21)
        Me.Label17.TabIndex = 30
        Me.Label17.Text = "Caller Phone"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDoneFor
        '
        Me.txtDoneFor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDoneFor.Location = New System.Drawing.Point(120, 456)
        Me.txtDoneFor.MaxLength = 80
        Me.txtDoneFor.Name = "txtDoneFor"
        Me.txtDoneFor.Size = New System.Drawing.Size(256, 20)
        Me.txtDoneFor.TabIndex = 33
        Me.txtDoneFor.Text = ""
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(16, 456)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(96, 21)
        Me.Label18.TabIndex = 32
        Me.Label18.Text = "Done For"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtWorkType
        '
        Me.txtWorkType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtWorkType.Location = New System.Drawing.Point(120, 480)
        Me.txtWorkType.MaxLength = 80
        Me.txtWorkType.Name = "txtWorkType"
        Me.txtWorkType.Size = New System.Drawing.Size(256, 20)
        Me.txtWorkType.TabIndex = 35
        Me.txtWorkType.Text = ""
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(16, 480)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(96, 21)
        Me.Label19.TabIndex = 34
        Me.Label19.Text = "Work Type"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxLocalArea
        '
        Me.ComboBoxLocalArea.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLocalArea.Location = New System.Drawing.Point(120, 208)
        Me.ComboBoxLocalArea.MaxDropDownItems = 20
        Me.ComboBoxLocalArea.Name = "ComboBoxLocalArea"
        Me.ComboBoxLocalArea.Size = New System.Drawing.Size(160, 21)
        Me.ComboBoxLocalArea.TabIndex = 13
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(16, 208)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(96, 21)
        Me.Label20.TabIndex = 12
        Me.Label20.Text = "Local Area"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FormAdmin_AutoComplete_Edit
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(480, 536)
        Me.Controls.Add(Me.ComboBoxLocalArea)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.txtWorkType)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.txtDoneFor)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.txtCallerPhone)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.txtCaller)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtCompany)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.CheckBoxEnabled)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.NumericUpDownWeight)
        Me.Controls.Add(Me.ComboBoxResponseCode)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.ComboBoxPlace)
        Me.Controls.Add(Me.txtStreet)
        Me.Controls.Add(Me.txtSubdivision)
        Me.Controls.Add(Me.txtKeyword)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.ComboBoxType)
        Me.Controls.Add(Me.ComboBoxPriority)
        Me.Controls.Add(Me.ComboBoxCounty)
        Me.Controls.Add(Me.ComboBoxState)
        Me.Controls.Add(Me.ComboBoxMemberCode)
        Me.Controls.Add(Me.ComboBoxCallCenter)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAdmin_AutoComplete_Edit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New/Edit Auto-Complete Rule"
        CType(Me.NumericUpDownWeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
