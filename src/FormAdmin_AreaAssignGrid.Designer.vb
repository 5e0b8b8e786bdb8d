Partial Class FormAdmin_AreaAssignGrid
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Panel_TOP As System.Windows.Forms.Panel
    Friend WithEvents Panel_BOTTOM As System.Windows.Forms.Panel
    Friend WithEvents ListViewCounties As System.Windows.Forms.ListView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxCenter As System.Windows.Forms.ComboBox
    Friend WithEvents LabelCenter_IR As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ListViewMemberCodes As System.Windows.Forms.ListView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxShowAllCounties As System.Windows.Forms.CheckBox
    Friend WithEvents ListBoxLocalArea As System.Windows.Forms.ListBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel_TOP = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.ComboBoxCenter = New System.Windows.Forms.ComboBox
        Me.LabelCenter_IR = New System.Windows.Forms.Label
        Me.Panel_BOTTOM = New System.Windows.Forms.Panel
        Me.CheckBoxShowAllCounties = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.ListViewMemberCodes = New System.Windows.Forms.ListView
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnEdit = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ListBoxLocalArea = New System.Windows.Forms.ListBox
        Me.ListViewCounties = New System.Windows.Forms.ListView
        Me.Panel_TOP.SuspendLayout()
        Me.Panel_BOTTOM.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_TOP
        '
        Me.Panel_TOP.BackColor = System.Drawing.Color.White
        Me.Panel_TOP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_TOP.Controls.Add(Me.Label3)
        Me.Panel_TOP.Controls.Add(Me.ComboBoxCenter)
        Me.Panel_TOP.Controls.Add(Me.LabelCenter_IR)
        Me.Panel_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_TOP.Name = "Panel_TOP"
        Me.Panel_TOP.Size = New System.Drawing.Size(642, 40)
        Me.Panel_TOP.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label3.Location = New System.Drawing.Point(8, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(272, 32)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Local Area Assign Grids"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCenter
        '
        Me.ComboBoxCenter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCenter.Location = New System.Drawing.Point(352, 8)
        Me.ComboBoxCenter.MaxDropDownItems = 24
        Me.ComboBoxCenter.Name = "ComboBoxCenter"
        Me.ComboBoxCenter.Size = New System.Drawing.Size(256, 21)
        Me.ComboBoxCenter.TabIndex = 3
        '
        'LabelCenter_IR
        '
        Me.LabelCenter_IR.Location = New System.Drawing.Point(296, 8)
        Me.LabelCenter_IR.Name = "LabelCenter_IR"
        Me.LabelCenter_IR.Size = New System.Drawing.Size(48, 21)
        Me.LabelCenter_IR.TabIndex = 2
        Me.LabelCenter_IR.Text = "Center"
        Me.LabelCenter_IR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel_BOTTOM
        '
        Me.Panel_BOTTOM.Controls.Add(Me.CheckBoxShowAllCounties)
        Me.Panel_BOTTOM.Controls.Add(Me.Label5)
        Me.Panel_BOTTOM.Controls.Add(Me.ListViewMemberCodes)
        Me.Panel_BOTTOM.Controls.Add(Me.Label4)
        Me.Panel_BOTTOM.Controls.Add(Me.btnEdit)
        Me.Panel_BOTTOM.Controls.Add(Me.Label2)
        Me.Panel_BOTTOM.Controls.Add(Me.Label1)
        Me.Panel_BOTTOM.Controls.Add(Me.ListBoxLocalArea)
        Me.Panel_BOTTOM.Controls.Add(Me.ListViewCounties)
        Me.Panel_BOTTOM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_BOTTOM.Location = New System.Drawing.Point(0, 40)
        Me.Panel_BOTTOM.Name = "Panel_BOTTOM"
        Me.Panel_BOTTOM.Size = New System.Drawing.Size(642, 424)
        Me.Panel_BOTTOM.TabIndex = 1
        '
        'CheckBoxShowAllCounties
        '
        Me.CheckBoxShowAllCounties.Location = New System.Drawing.Point(440, 32)
        Me.CheckBoxShowAllCounties.Name = "CheckBoxShowAllCounties"
        Me.CheckBoxShowAllCounties.Size = New System.Drawing.Size(128, 16)
        Me.CheckBoxShowAllCounties.TabIndex = 8
        Me.CheckBoxShowAllCounties.Text = "Show All Counties"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(560, 16)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Select the Locator account to manage, then select the county to edit."
        '
        'ListViewMemberCodes
        '
        Me.ListViewMemberCodes.FullRowSelect = True
        Me.ListViewMemberCodes.GridLines = True
        Me.ListViewMemberCodes.HideSelection = False
        Me.ListViewMemberCodes.Location = New System.Drawing.Point(304, 296)
        Me.ListViewMemberCodes.MultiSelect = False
        Me.ListViewMemberCodes.Name = "ListViewMemberCodes"
        Me.ListViewMemberCodes.Size = New System.Drawing.Size(264, 120)
        Me.ListViewMemberCodes.TabIndex = 6
        Me.ListViewMemberCodes.View = System.Windows.Forms.View.Details
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(304, 280)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(264, 16)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Grid Selections by Member Code"
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(576, 56)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(56, 24)
        Me.btnEdit.TabIndex = 4
        Me.btnEdit.Text = "&Edit .."
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(304, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Counties"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Local Area"
        '
        'ListBoxLocalArea
        '
        Me.ListBoxLocalArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBoxLocalArea.ItemHeight = 16
        Me.ListBoxLocalArea.Location = New System.Drawing.Point(8, 56)
        Me.ListBoxLocalArea.Name = "ListBoxLocalArea"
        Me.ListBoxLocalArea.Size = New System.Drawing.Size(280, 356)
        Me.ListBoxLocalArea.TabIndex = 1
        '
        'ListViewCounties
        '
        Me.ListViewCounties.FullRowSelect = True
        Me.ListViewCounties.GridLines = True
        Me.ListViewCounties.HideSelection = False
        Me.ListViewCounties.Location = New System.Drawing.Point(304, 56)
        Me.ListViewCounties.MultiSelect = False
        Me.ListViewCounties.Name = "ListViewCounties"
        Me.ListViewCounties.Size = New System.Drawing.Size(264, 216)
        Me.ListViewCounties.TabIndex = 0
        Me.ListViewCounties.View = System.Windows.Forms.View.Details
        '
        'FormAdmin_AreaAssignGrid
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(642, 464)
        Me.Controls.Add(Me.Panel_BOTTOM)
        Me.Controls.Add(Me.Panel_TOP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAdmin_AreaAssignGrid"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Local Area Assign (Grids)"
        Me.Panel_TOP.ResumeLayout(False)
        Me.Panel_BOTTOM.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
