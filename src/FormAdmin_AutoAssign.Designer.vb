Partial Class FormAdmin_AutoAssign
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel_TOP As System.Windows.Forms.Panel
    Friend WithEvents ComboBoxLocator As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label_RULE_COUNT As System.Windows.Forms.Label
    Friend WithEvents Panel_BOTTOM As System.Windows.Forms.Panel
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents ListViewAutoAssign As System.Windows.Forms.ListView
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel_TOP = New System.Windows.Forms.Panel
        Me.ComboBoxLocator = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label_RULE_COUNT = New System.Windows.Forms.Label
        Me.Panel_BOTTOM = New System.Windows.Forms.Panel
        Me.btnDel = New System.Windows.Forms.Button
        Me.btnEdit = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.ListViewAutoAssign = New System.Windows.Forms.ListView
        Me.Panel_TOP.SuspendLayout()
        Me.Panel_BOTTOM.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_TOP
        '
        Me.Panel_TOP.BackColor = System.Drawing.Color.White
        Me.Panel_TOP.Controls.Add(Me.ComboBoxLocator)
        Me.Panel_TOP.Controls.Add(Me.Label2)
        Me.Panel_TOP.Controls.Add(Me.Label_RULE_COUNT)
        Me.Panel_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_TOP.Name = "Panel_TOP"
        Me.Panel_TOP.Size = New System.Drawing.Size(632, 40)
        Me.Panel_TOP.TabIndex = 7
        '
        'ComboBoxLocator
        '
        Me.ComboBoxLocator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLocator.Location = New System.Drawing.Point(104, 10)
        Me.ComboBoxLocator.MaxDropDownItems = 20
        Me.ComboBoxLocator.Name = "ComboBoxLocator"
        Me.ComboBoxLocator.Size = New System.Drawing.Size(328, 21)
        Me.ComboBoxLocator.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 21)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Filter by Locator"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_RULE_COUNT
        '
        Me.Label_RULE_COUNT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_RULE_COUNT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_RULE_COUNT.Location = New System.Drawing.Point(528, 20)
        Me.Label_RULE_COUNT.Name = "Label_RULE_COUNT"
        Me.Label_RULE_COUNT.Size = New System.Drawing.Size(96, 16)
        Me.Label_RULE_COUNT.TabIndex = 7
        Me.Label_RULE_COUNT.Text = "0 Rules"
        Me.Label_RULE_COUNT.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Panel_BOTTOM
        '
        Me.Panel_BOTTOM.Controls.Add(Me.btnDel)
        Me.Panel_BOTTOM.Controls.Add(Me.btnEdit)
        Me.Panel_BOTTOM.Controls.Add(Me.btnAdd)
        Me.Panel_BOTTOM.Controls.Add(Me.ListViewAutoAssign)
        Me.Panel_BOTTOM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_BOTTOM.Location = New System.Drawing.Point(0, 40)
        Me.Panel_BOTTOM.Name = "Panel_BOTTOM"
        Me.Panel_BOTTOM.Size = New System.Drawing.Size(632, 406)
        Me.Panel_BOTTOM.TabIndex = 8
        '
        'btnDel
        '
        Me.btnDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDel.Location = New System.Drawing.Point(560, 64)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(64, 24)
        Me.btnDel.TabIndex = 7
        Me.btnDel.Text = "&Delete"
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.Location = New System.Drawing.Point(560, 36)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(64, 24)
        Me.btnEdit.TabIndex = 6
        Me.btnEdit.Text = "&Edit"
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Location = New System.Drawing.Point(560, 8)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(64, 24)
        Me.btnAdd.TabIndex = 5
        Me.btnAdd.Text = "&New .."
        '
        'ListViewAutoAssign
        '
        Me.ListViewAutoAssign.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewAutoAssign.FullRowSelect = True
        Me.ListViewAutoAssign.GridLines = True
        Me.ListViewAutoAssign.HideSelection = False
        Me.ListViewAutoAssign.Location = New System.Drawing.Point(8, 8)
        Me.ListViewAutoAssign.Name = "ListViewAutoAssign"
        Me.ListViewAutoAssign.Size = New System.Drawing.Size(544, 384)
        Me.ListViewAutoAssign.TabIndex = 4
        Me.ListViewAutoAssign.View = System.Windows.Forms.View.Details
        '
        'FormAdmin_AutoAssign
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(632, 446)
        Me.Controls.Add(Me.Panel_BOTTOM)
        Me.Controls.Add(Me.Panel_TOP)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "FormAdmin_AutoAssign"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Auto-Assign Rules"
        Me.Panel_TOP.ResumeLayout(False)
        Me.Panel_BOTTOM.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
