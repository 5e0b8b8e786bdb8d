Partial Class FormAdmin_LocalAreas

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
	Friend WithEvents btnDelete As System.Windows.Forms.Button
	Friend WithEvents btnNew As System.Windows.Forms.Button
	Friend WithEvents Label_MEMBER_COUNT As System.Windows.Forms.Label
	Friend WithEvents ListViewLocalAreas As System.Windows.Forms.ListView
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents btnEdit As System.Windows.Forms.Button

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel_TOP = New System.Windows.Forms.Panel
        Me.Label_MEMBER_COUNT = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ListViewLocalAreas = New System.Windows.Forms.ListView
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnEdit = New System.Windows.Forms.Button
        Me.btnNew = New System.Windows.Forms.Button
        Me.Panel_TOP.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_TOP
        '
        Me.Panel_TOP.BackColor = System.Drawing.Color.White
        Me.Panel_TOP.Controls.Add(Me.Label_MEMBER_COUNT)
        Me.Panel_TOP.Controls.Add(Me.Label3)
        Me.Panel_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_TOP.Name = "Panel_TOP"
        Me.Panel_TOP.Size = New System.Drawing.Size(576, 42)
        Me.Panel_TOP.TabIndex = 17
        '
        'Label_MEMBER_COUNT
        '
        Me.Label_MEMBER_COUNT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_MEMBER_COUNT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_MEMBER_COUNT.Location = New System.Drawing.Point(472, 24)
        Me.Label_MEMBER_COUNT.Name = "Label_MEMBER_COUNT"
        Me.Label_MEMBER_COUNT.Size = New System.Drawing.Size(96, 16)
        Me.Label_MEMBER_COUNT.TabIndex = 19
        Me.Label_MEMBER_COUNT.Text = "0 Local Areas"
        Me.Label_MEMBER_COUNT.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(240, 32)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Local Area List"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ListViewLocalAreas
        '
        Me.ListViewLocalAreas.FullRowSelect = True
        Me.ListViewLocalAreas.GridLines = True
        Me.ListViewLocalAreas.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewLocalAreas.HideSelection = False
        Me.ListViewLocalAreas.Location = New System.Drawing.Point(8, 52)
        Me.ListViewLocalAreas.MultiSelect = False
        Me.ListViewLocalAreas.Name = "ListViewLocalAreas"
        Me.ListViewLocalAreas.Size = New System.Drawing.Size(472, 216)
        Me.ListViewLocalAreas.TabIndex = 21
        Me.ListViewLocalAreas.View = System.Windows.Forms.View.Details
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(496, 108)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(72, 24)
        Me.btnDelete.TabIndex = 20
        Me.btnDelete.Text = "&Delete"
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(496, 80)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(72, 24)
        Me.btnEdit.TabIndex = 19
        Me.btnEdit.Text = "&Edit ..."
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(496, 52)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(72, 24)
        Me.btnNew.TabIndex = 18
        Me.btnNew.Text = "&New ..."
        '
        'FormAdmin_LocalAreas
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(576, 278)
        Me.Controls.Add(Me.ListViewLocalAreas)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.Panel_TOP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAdmin_LocalAreas"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Local Areas"
        Me.Panel_TOP.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
