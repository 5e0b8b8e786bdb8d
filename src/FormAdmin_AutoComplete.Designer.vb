Partial Class FormAdmin_AutoComplete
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
    Friend WithEvents Panel_TOP As System.Windows.Forms.Panel
    Friend WithEvents Label_RULE_COUNT As System.Windows.Forms.Label
    Friend WithEvents Panel_BOTTOM As System.Windows.Forms.Panel
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents ListViewAutoComplete As System.Windows.Forms.ListView
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel_TOP = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label_RULE_COUNT = New System.Windows.Forms.Label
        Me.Panel_BOTTOM = New System.Windows.Forms.Panel
        Me.btnDel = New System.Windows.Forms.Button
        Me.btnEdit = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.ListViewAutoComplete = New System.Windows.Forms.ListView
        Me.Panel_TOP.SuspendLayout()
        Me.Panel_BOTTOM.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_TOP
        '
        Me.Panel_TOP.BackColor = System.Drawing.Color.White
        Me.Panel_TOP.Controls.Add(Me.Label1)
        Me.Panel_TOP.Controls.Add(Me.Label_RULE_COUNT)
        Me.Panel_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_TOP.Name = "Panel_TOP"
        Me.Panel_TOP.Size = New System.Drawing.Size(632, 40)
        Me.Panel_TOP.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(520, 24)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "WARNING: Auto-Complete rules will automatically post a response and close matchi" & _
        "ng tickets"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label_RULE_COUNT
        '
        Me.Label_RULE_COUNT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_RULE_COUNT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_RULE_COUNT.Location = New System.Drawing.Point(552, 19)
        Me.Label_RULE_COUNT.Name = "Label_RULE_COUNT"
        Me.Label_RULE_COUNT.Size = New System.Drawing.Size(72, 16)
        Me.Label_RULE_COUNT.TabIndex = 7
        Me.Label_RULE_COUNT.Text = "0 Rules"
        Me.Label_RULE_COUNT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel_BOTTOM
        '
        Me.Panel_BOTTOM.Controls.Add(Me.btnDel)
        Me.Panel_BOTTOM.Controls.Add(Me.btnEdit)
        Me.Panel_BOTTOM.Controls.Add(Me.btnAdd)
        Me.Panel_BOTTOM.Controls.Add(Me.ListViewAutoComplete)
        Me.Panel_BOTTOM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_BOTTOM.Location = New System.Drawing.Point(0, 40)
        Me.Panel_BOTTOM.Name = "Panel_BOTTOM"
        Me.Panel_BOTTOM.Size = New System.Drawing.Size(632, 406)
        Me.Panel_BOTTOM.TabIndex = 9
        '
        'btnDel
        '
        Me.btnDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDel.Location = New System.Drawing.Point(560, 64)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(64, 24)
        Me.btnDel.TabIndex = 11
        Me.btnDel.Text = "&Delete"
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.Location = New System.Drawing.Point(560, 36)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(64, 24)
        Me.btnEdit.TabIndex = 10
        Me.btnEdit.Text = "&Edit"
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Location = New System.Drawing.Point(560, 8)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(64, 24)
        Me.btnAdd.TabIndex = 9
        Me.btnAdd.Text = "&New .."
        '
        'ListViewAutoComplete
        '
        Me.ListViewAutoComplete.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewAutoComplete.FullRowSelect = True
        Me.ListViewAutoComplete.GridLines = True
        Me.ListViewAutoComplete.HideSelection = False
        Me.ListViewAutoComplete.Location = New System.Drawing.Point(8, 8)
        Me.ListViewAutoComplete.Name = "ListViewAutoComplete"
        Me.ListViewAutoComplete.Size = New System.Drawing.Size(544, 389)
        Me.ListViewAutoComplete.TabIndex = 8
        Me.ListViewAutoComplete.View = System.Windows.Forms.View.Details
        '
        'FormAdmin_AutoComplete
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(632, 446)
        Me.Controls.Add(Me.Panel_BOTTOM)
        Me.Controls.Add(Me.Panel_TOP)
        Me.MinimizeBox = False
        Me.Name = "FormAdmin_AutoComplete"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auto-Complete Rules"
        Me.Panel_TOP.ResumeLayout(False)
        Me.Panel_BOTTOM.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
