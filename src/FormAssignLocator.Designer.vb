Partial Class FormAssignLocator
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
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNote As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxAttachNote As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxLocator As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CheckedListBoxMembers As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxIgnoreRules As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxReassignLocator As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_IR As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_AL As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_CT As System.Windows.Forms.CheckBox
    Friend WithEvents CheckedListBoxLocators As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label_LocatorFilter As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.ComboBoxLocator = New System.Windows.Forms.ComboBox
        Me.CheckBoxReassignLocator = New System.Windows.Forms.CheckBox
        Me.CheckBoxAttachNote = New System.Windows.Forms.CheckBox
        Me.txtNote = New System.Windows.Forms.TextBox
        Me.CheckBoxIgnoreRules = New System.Windows.Forms.CheckBox
        Me.CheckedListBoxMembers = New System.Windows.Forms.CheckedListBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.CheckBox_IR = New System.Windows.Forms.CheckBox
        Me.CheckBox_AL = New System.Windows.Forms.CheckBox
        Me.CheckBox_CT = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label_LocatorFilter = New System.Windows.Forms.Label
        Me.CheckedListBoxLocators = New System.Windows.Forms.CheckedListBox
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(440, 32)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 18
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(440, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 24)
        Me.btnOK.TabIndex = 17
        Me.btnOK.Text = "&SUBMIT"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 24)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Assign To"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxLocator
        '
        Me.ComboBoxLocator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLocator.Location = New System.Drawing.Point(88, 40)
        Me.ComboBoxLocator.Name = "ComboBoxLocator"
        Me.ComboBoxLocator.Size = New System.Drawing.Size(336, 21)
        Me.ComboBoxLocator.TabIndex = 0
        '
        'CheckBoxReassignLocator
        '
        Me.CheckBoxReassignLocator.Location = New System.Drawing.Point(16, 424)
        Me.CheckBoxReassignLocator.Name = "CheckBoxReassignLocator"
        Me.CheckBoxReassignLocator.Size = New System.Drawing.Size(408, 16)
        Me.CheckBoxReassignLocator.TabIndex = 15
        Me.CheckBoxReassignLocator.Text = "Re-Assign Ticket(s) if already assigned to another Locator"
        '
        'CheckBoxAttachNote
        '
        Me.CheckBoxAttachNote.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckBoxAttachNote.Location = New System.Drawing.Point(16, 72)
        Me.CheckBoxAttachNote.Name = "CheckBoxAttachNote"
        Me.CheckBoxAttachNote.Size = New System.Drawing.Size(64, 40)
        Me.CheckBoxAttachNote.TabIndex = 1
        Me.CheckBoxAttachNote.Text = "Add Ticket Note"
        Me.CheckBoxAttachNote.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtNote
        '
        Me.txtNote.Location = New System.Drawing.Point(88, 72)
        Me.txtNote.MaxLength = 512
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(336, 88)
        Me.txtNote.TabIndex = 2
        Me.txtNote.Text = ""
        '
        'CheckBoxIgnoreRules
        '
        Me.CheckBoxIgnoreRules.Location = New System.Drawing.Point(16, 448)
        Me.CheckBoxIgnoreRules.Name = "CheckBoxIgnoreRules"
        Me.CheckBoxIgnoreRules.Size = New System.Drawing.Size(400, 16)
        Me.CheckBoxIgnoreRules.TabIndex = 16
        Me.CheckBoxIgnoreRules.Text = "Force Assignment (Ignore any Locator Assignment Rules)"
        '
        'CheckedListBoxMembers
        '
        Me.CheckedListBoxMembers.Location = New System.Drawing.Point(88, 208)
        Me.CheckedListBoxMembers.Name = "CheckedListBoxMembers"
        Me.CheckedListBoxMembers.Size = New System.Drawing.Size(128, 79)
        Me.CheckedListBoxMembers.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 208)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 56)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Process Member Codes"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Black
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(16, 392)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = " OPTIONS"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Black
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(16, 408)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(408, 8)
        Me.Label4.TabIndex = 14
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Black
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(16, 184)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(408, 8)
        Me.Label5.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Black
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(16, 168)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 16)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = " PROCESS"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(224, 208)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 56)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Process Tickets In Stage"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CheckBox_IR
        '
        Me.CheckBox_IR.Location = New System.Drawing.Point(304, 208)
        Me.CheckBox_IR.Name = "CheckBox_IR"
        Me.CheckBox_IR.Size = New System.Drawing.Size(120, 16)
        Me.CheckBox_IR.TabIndex = 8
        Me.CheckBox_IR.Text = "IR (Initial Receive)"
        '
        'CheckBox_AL
        '
        Me.CheckBox_AL.Location = New System.Drawing.Point(304, 232)
        Me.CheckBox_AL.Name = "CheckBox_AL"
        Me.CheckBox_AL.Size = New System.Drawing.Size(120, 16)
        Me.CheckBox_AL.TabIndex = 9
        Me.CheckBox_AL.Text = "AL (Assigned)"
        '
        'CheckBox_CT
        '
        Me.CheckBox_CT.Location = New System.Drawing.Point(304, 256)
        Me.CheckBox_CT.Name = "CheckBox_CT"
        Me.CheckBox_CT.Size = New System.Drawing.Size(120, 16)
        Me.CheckBox_CT.TabIndex = 10
        Me.CheckBox_CT.Text = "CT (Completed)"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Black
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(16, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(408, 8)
        Me.Label8.TabIndex = 20
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Black
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(16, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 16)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = " LOCATOR"
        '
        'Label_LocatorFilter
        '
        Me.Label_LocatorFilter.Location = New System.Drawing.Point(16, 296)
        Me.Label_LocatorFilter.Name = "Label_LocatorFilter"
        Me.Label_LocatorFilter.Size = New System.Drawing.Size(64, 80)
        Me.Label_LocatorFilter.TabIndex = 11
        Me.Label_LocatorFilter.Text = "Process Locators (for AL Tickets)"
        Me.Label_LocatorFilter.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CheckedListBoxLocators
        '
        Me.CheckedListBoxLocators.Location = New System.Drawing.Point(88, 296)
        Me.CheckedListBoxLocators.Name = "CheckedListBoxLocators"
        Me.CheckedListBoxLocators.Size = New System.Drawing.Size(336, 79)
        Me.CheckedListBoxLocators.TabIndex = 12
        '
        'FormAssignLocator
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(522, 480)
        Me.Controls.Add(Me.CheckedListBoxLocators)
        Me.Controls.Add(Me.Label_LocatorFilter)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.CheckBox_CT)
        Me.Controls.Add(Me.CheckBox_AL)
        Me.Controls.Add(Me.CheckBox_IR)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CheckedListBoxMembers)
        Me.Controls.Add(Me.CheckBoxIgnoreRules)
        Me.Controls.Add(Me.txtNote)
        Me.Controls.Add(Me.CheckBoxAttachNote)
        Me.Controls.Add(Me.CheckBoxReassignLocator)
        Me.Controls.Add(Me.ComboBoxLocator)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAssignLocator"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Assign Ticket(s) to Locator"
        Me.ResumeLayout(False)

    End Sub

End Class
