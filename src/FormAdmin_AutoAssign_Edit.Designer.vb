Option Strict On
Option Explicit On 

Partial Class FormAdmin_AutoAssign_Edit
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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxLocator As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ComboBoxCallCenter As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxMemberCode As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxState As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCounty As System.Windows.Forms.ComboBox
    Friend WithEvents txtKeyword As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxMeet As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxPriority As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxType As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownWeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtSubdivision As System.Windows.Forms.TextBox
    Friend WithEvents txtStreet As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxPlace As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxLocalArea As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label8 = New System.Windows.Forms.Label
		Me.Label9 = New System.Windows.Forms.Label
		Me.Label10 = New System.Windows.Forms.Label
		Me.Label11 = New System.Windows.Forms.Label
		Me.ComboBoxLocator = New System.Windows.Forms.ComboBox
		Me.btnOK = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.NumericUpDownWeight = New System.Windows.Forms.NumericUpDown
		Me.ComboBoxCallCenter = New System.Windows.Forms.ComboBox
		Me.ComboBoxMemberCode = New System.Windows.Forms.ComboBox
		Me.ComboBoxState = New System.Windows.Forms.ComboBox
		Me.ComboBoxCounty = New System.Windows.Forms.ComboBox
		Me.txtKeyword = New System.Windows.Forms.TextBox
		Me.ComboBoxMeet = New System.Windows.Forms.ComboBox
		Me.ComboBoxPriority = New System.Windows.Forms.ComboBox
		Me.ComboBoxType = New System.Windows.Forms.ComboBox
		Me.Label12 = New System.Windows.Forms.Label
		Me.txtSubdivision = New System.Windows.Forms.TextBox
		Me.Label13 = New System.Windows.Forms.Label
		Me.txtStreet = New System.Windows.Forms.TextBox
		Me.Label14 = New System.Windows.Forms.Label
		Me.ComboBoxPlace = New System.Windows.Forms.ComboBox
		Me.ComboBoxLocalArea = New System.Windows.Forms.ComboBox
		Me.Label19 = New System.Windows.Forms.Label
		CType(Me.NumericUpDownWeight, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(8, 16)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(104, 21)
		Me.Label1.TabIndex = 30
		Me.Label1.Text = "Assign to Locator"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(16, 184)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(96, 21)
		Me.Label3.TabIndex = 10
		Me.Label3.Text = "State"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(16, 208)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(96, 21)
		Me.Label4.TabIndex = 12
		Me.Label4.Text = "County"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(16, 232)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(96, 21)
		Me.Label5.TabIndex = 14
		Me.Label5.Text = "Place"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label6
		'
		Me.Label6.Location = New System.Drawing.Point(16, 304)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(96, 21)
		Me.Label6.TabIndex = 20
		Me.Label6.Text = "Keyword"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label7
		'
		Me.Label7.Location = New System.Drawing.Point(8, 48)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(104, 21)
		Me.Label7.TabIndex = 1
		Me.Label7.Text = "Rule Weight"
		Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label8
		'
		Me.Label8.Location = New System.Drawing.Point(16, 376)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(96, 21)
		Me.Label8.TabIndex = 26
		Me.Label8.Text = "Meet"
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label9
		'
		Me.Label9.Location = New System.Drawing.Point(16, 160)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(96, 21)
		Me.Label9.TabIndex = 8
		Me.Label9.Text = "Member Code"
		Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label10
		'
		Me.Label10.Location = New System.Drawing.Point(16, 328)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(96, 21)
		Me.Label10.TabIndex = 22
		Me.Label10.Text = "Ticket Priority"
		Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label11
		'
		Me.Label11.Location = New System.Drawing.Point(16, 352)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(96, 21)
		Me.Label11.TabIndex = 24
		Me.Label11.Text = "Ticket Type"
		Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'ComboBoxLocator
		'
		Me.ComboBoxLocator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBoxLocator.Location = New System.Drawing.Point(120, 16)
		Me.ComboBoxLocator.MaxDropDownItems = 20
		Me.ComboBoxLocator.Name = "ComboBoxLocator"
		Me.ComboBoxLocator.Size = New System.Drawing.Size(272, 21)
		Me.ComboBoxLocator.TabIndex = 0
		'
		'btnOK
		'
		Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.btnOK.Location = New System.Drawing.Point(408, 16)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(64, 24)
		Me.btnOK.TabIndex = 28
		Me.btnOK.Text = "&OK"
		'
		'btnCancel
		'
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Location = New System.Drawing.Point(408, 44)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(64, 24)
		Me.btnCancel.TabIndex = 29
		Me.btnCancel.Text = "&Cancel"
		'
		'NumericUpDownWeight
		'
		Me.NumericUpDownWeight.Location = New System.Drawing.Point(120, 48)
		Me.NumericUpDownWeight.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
		Me.NumericUpDownWeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.NumericUpDownWeight.Name = "NumericUpDownWeight"
		Me.NumericUpDownWeight.Size = New System.Drawing.Size(64, 20)
		Me.NumericUpDownWeight.TabIndex = 2
		Me.NumericUpDownWeight.Value = New Decimal(New Integer() {1, 0, 0, 0})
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
		'ComboBoxMemberCode
		'
		Me.ComboBoxMemberCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBoxMemberCode.Location = New System.Drawing.Point(120, 160)
		Me.ComboBoxMemberCode.MaxDropDownItems = 20
		Me.ComboBoxMemberCode.Name = "ComboBoxMemberCode"
		Me.ComboBoxMemberCode.Size = New System.Drawing.Size(272, 21)
		Me.ComboBoxMemberCode.TabIndex = 9
		'
		'ComboBoxState
		'
		Me.ComboBoxState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBoxState.Location = New System.Drawing.Point(120, 184)
		Me.ComboBoxState.MaxDropDownItems = 20
		Me.ComboBoxState.Name = "ComboBoxState"
		Me.ComboBoxState.Size = New System.Drawing.Size(72, 21)
		Me.ComboBoxState.TabIndex = 11
		'
		'ComboBoxCounty
		'
		Me.ComboBoxCounty.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBoxCounty.DropDownWidth = 240
		Me.ComboBoxCounty.Location = New System.Drawing.Point(120, 208)
		Me.ComboBoxCounty.MaxDropDownItems = 20
		Me.ComboBoxCounty.Name = "ComboBoxCounty"
		Me.ComboBoxCounty.Size = New System.Drawing.Size(256, 21)
		Me.ComboBoxCounty.TabIndex = 13
		'
		'txtKeyword
		'
		Me.txtKeyword.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.txtKeyword.Location = New System.Drawing.Point(120, 304)
		Me.txtKeyword.MaxLength = 80
		Me.txtKeyword.Name = "txtKeyword"
		Me.txtKeyword.Size = New System.Drawing.Size(256, 20)
		Me.txtKeyword.TabIndex = 21
		Me.txtKeyword.Text = ""
		'
		'ComboBoxMeet
		'
		Me.ComboBoxMeet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBoxMeet.Location = New System.Drawing.Point(120, 376)
		Me.ComboBoxMeet.MaxDropDownItems = 20
		Me.ComboBoxMeet.Name = "ComboBoxMeet"
		Me.ComboBoxMeet.Size = New System.Drawing.Size(96, 21)
		Me.ComboBoxMeet.TabIndex = 27
		'
		'ComboBoxPriority
		'
		Me.ComboBoxPriority.Location = New System.Drawing.Point(120, 328)
		Me.ComboBoxPriority.MaxDropDownItems = 20
		Me.ComboBoxPriority.MaxLength = 12
		Me.ComboBoxPriority.Name = "ComboBoxPriority"
		Me.ComboBoxPriority.Size = New System.Drawing.Size(96, 21)
		Me.ComboBoxPriority.TabIndex = 23
		'
		'ComboBoxType
		'
		Me.ComboBoxType.Location = New System.Drawing.Point(120, 352)
		Me.ComboBoxType.MaxDropDownItems = 20
		Me.ComboBoxType.MaxLength = 12
		Me.ComboBoxType.Name = "ComboBoxType"
		Me.ComboBoxType.Size = New System.Drawing.Size(96, 21)
		Me.ComboBoxType.TabIndex = 25
		'
		'Label12
		'
		Me.Label12.Location = New System.Drawing.Point(16, 88)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(272, 16)
		Me.Label12.TabIndex = 3
		Me.Label12.Text = "Select one or more criteria for Auto-Assigning ticket:"
		'
		'txtSubdivision
		'
		Me.txtSubdivision.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.txtSubdivision.Location = New System.Drawing.Point(120, 256)
		Me.txtSubdivision.MaxLength = 50
		Me.txtSubdivision.Name = "txtSubdivision"
		Me.txtSubdivision.Size = New System.Drawing.Size(256, 20)
		Me.txtSubdivision.TabIndex = 17
		Me.txtSubdivision.Text = ""
		'
		'Label13
		'
		Me.Label13.Location = New System.Drawing.Point(16, 256)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(96, 21)
		Me.Label13.TabIndex = 16
		Me.Label13.Text = "Subdivision"
		Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtStreet
		'
		Me.txtStreet.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
		Me.txtStreet.Location = New System.Drawing.Point(120, 280)
		Me.txtStreet.MaxLength = 80
		Me.txtStreet.Name = "txtStreet"
		Me.txtStreet.Size = New System.Drawing.Size(256, 20)
		Me.txtStreet.TabIndex = 19
		Me.txtStreet.Text = ""
		'
		'Label14
		'
		Me.Label14.Location = New System.Drawing.Point(16, 280)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(96, 21)
		Me.Label14.TabIndex = 18
		Me.Label14.Text = "Street"
		Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'ComboBoxPlace
		'
		Me.ComboBoxPlace.DropDownWidth = 240
		Me.ComboBoxPlace.Location = New System.Drawing.Point(120, 232)
		Me.ComboBoxPlace.MaxDropDownItems = 20
		Me.ComboBoxPlace.Name = "ComboBoxPlace"
		Me.ComboBoxPlace.Size = New System.Drawing.Size(256, 21)
		Me.ComboBoxPlace.TabIndex = 15
		'
		'ComboBoxLocalArea
		'
		Me.ComboBoxLocalArea.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBoxLocalArea.Location = New System.Drawing.Point(120, 136)
		Me.ComboBoxLocalArea.Name = "ComboBoxLocalArea"
		Me.ComboBoxLocalArea.Size = New System.Drawing.Size(272, 21)
		Me.ComboBoxLocalArea.TabIndex = 7
		'
		'Label19
		'
		Me.Label19.Location = New System.Drawing.Point(32, 136)
		Me.Label19.Name = "Label19"
		Me.Label19.Size = New System.Drawing.Size(80, 20)
		Me.Label19.TabIndex = 6
		Me.Label19.Text = "Local Area"
		Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'FormAdmin_AutoAssign_Edit
		'
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(482, 440)
		Me.Controls.Add(Me.ComboBoxLocalArea)
		Me.Controls.Add(Me.Label19)
		Me.Controls.Add(Me.ComboBoxPlace)
		Me.Controls.Add(Me.txtStreet)
		Me.Controls.Add(Me.txtSubdivision)
		Me.Controls.Add(Me.txtKeyword)
		Me.Controls.Add(Me.Label14)
		Me.Controls.Add(Me.Label13)
		Me.Controls.Add(Me.Label12)
		Me.Controls.Add(Me.ComboBoxType)
		Me.Controls.Add(Me.ComboBoxPriority)
		Me.Controls.Add(Me.ComboBoxMeet)
		Me.Controls.Add(Me.ComboBoxCounty)
		Me.Controls.Add(Me.ComboBoxState)
		Me.Controls.Add(Me.ComboBoxMemberCode)
		Me.Controls.Add(Me.ComboBoxCallCenter)
		Me.Controls.Add(Me.NumericUpDownWeight)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.ComboBoxLocator)
		Me.Controls.Add(Me.Label11)
		Me.Controls.Add(Me.Label10)
		Me.Controls.Add(Me.Label9)
		Me.Controls.Add(Me.Label8)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Label5)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FormAdmin_AutoAssign_Edit"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "New/Edit Auto-Assign Rule"
		CType(Me.NumericUpDownWeight, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
