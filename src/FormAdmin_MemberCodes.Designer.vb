Partial Class FormAdmin_MemberCodes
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
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents ListViewMembers As System.Windows.Forms.ListView
    Friend WithEvents Panel_TOP As System.Windows.Forms.Panel
    Friend WithEvents ComboBoxCenter As System.Windows.Forms.ComboBox
    Friend WithEvents LabelCenter_IR As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label_MEMBER_COUNT As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.ListViewMembers = New System.Windows.Forms.ListView()
        Me.Panel_TOP = New System.Windows.Forms.Panel()
        Me.ComboBoxCenter = New System.Windows.Forms.ComboBox()
        Me.LabelCenter_IR = New System.Windows.Forms.Label()
        Me.Label_MEMBER_COUNT = New System.Windows.Forms.Label()
        Me.Panel_TOP.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(488, 104)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(72, 24)
        Me.btnDelete.TabIndex = 10
        Me.btnDelete.Text = "&Delete"
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(488, 76)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(72, 24)
        Me.btnEdit.TabIndex = 9
        Me.btnEdit.Text = "&Edit ..."
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(488, 48)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(72, 24)
        Me.btnNew.TabIndex = 8
        Me.btnNew.Text = "&New ..."
        '
        'ListViewMembers
        '
        Me.ListViewMembers.FullRowSelect = True
        Me.ListViewMembers.GridLines = True
        Me.ListViewMembers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewMembers.HideSelection = False
        Me.ListViewMembers.Location = New System.Drawing.Point(8, 48)
        Me.ListViewMembers.MultiSelect = False
        Me.ListViewMembers.Name = "ListViewMembers"
        Me.ListViewMembers.Size = New System.Drawing.Size(472, 200)
        Me.ListViewMembers.TabIndex = 13
        Me.ListViewMembers.View = System.Windows.Forms.View.Details
        '
        'Panel_TOP
        '
        Me.Panel_TOP.BackColor = System.Drawing.Color.White
        Me.Panel_TOP.Controls.Add(Me.Label_MEMBER_COUNT)
        Me.Panel_TOP.Controls.Add(Me.ComboBoxCenter)
        Me.Panel_TOP.Controls.Add(Me.LabelCenter_IR)
        Me.Panel_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_TOP.Name = "Panel_TOP"
        Me.Panel_TOP.Size = New System.Drawing.Size(570, 40)
        Me.Panel_TOP.TabIndex = 16
        '
        'ComboBoxCenter
        '
        Me.ComboBoxCenter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCenter.Location = New System.Drawing.Point(64, 10)
        Me.ComboBoxCenter.MaxDropDownItems = 24
        Me.ComboBoxCenter.Name = "ComboBoxCenter"
        Me.ComboBoxCenter.Size = New System.Drawing.Size(312, 21)
        Me.ComboBoxCenter.TabIndex = 17
        '
        'LabelCenter_IR
        '
        Me.LabelCenter_IR.Location = New System.Drawing.Point(8, 10)
        Me.LabelCenter_IR.Name = "LabelCenter_IR"
        Me.LabelCenter_IR.Size = New System.Drawing.Size(48, 21)
        Me.LabelCenter_IR.TabIndex = 16
        Me.LabelCenter_IR.Text = "Center"
        Me.LabelCenter_IR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_MEMBER_COUNT
        '
        Me.Label_MEMBER_COUNT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_MEMBER_COUNT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_MEMBER_COUNT.Location = New System.Drawing.Point(464, 20)
        Me.Label_MEMBER_COUNT.Name = "Label_MEMBER_COUNT"
        Me.Label_MEMBER_COUNT.Size = New System.Drawing.Size(96, 16)
        Me.Label_MEMBER_COUNT.TabIndex = 18
        Me.Label_MEMBER_COUNT.Text = "0 Members"
        Me.Label_MEMBER_COUNT.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'FormAdmin_MemberCodes
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(570, 256)
        Me.Controls.Add(Me.Panel_TOP)
        Me.Controls.Add(Me.ListViewMembers)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnNew)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAdmin_MemberCodes"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Member Codes"
        Me.Panel_TOP.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
