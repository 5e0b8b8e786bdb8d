Partial Class FormAdmin_Users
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

    Friend WithEvents Label_USER_COUNT As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label_FilterByGroup As System.Windows.Forms.Label
    Friend WithEvents ComboBoxGroup As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxLocalArea As System.Windows.Forms.ComboBox
    Friend WithEvents Label_FilterByLocalArea As System.Windows.Forms.Label
    Friend WithEvents Panel_TOP As System.Windows.Forms.Panel
    Friend WithEvents Panel_BOTTOM As System.Windows.Forms.Panel
    Friend WithEvents ListViewUsers As System.Windows.Forms.ListView
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormAdmin_Users))
        Me.Panel_TOP = New System.Windows.Forms.Panel()
        Me.ComboBoxLocalArea = New System.Windows.Forms.ComboBox()
        Me.Label_FilterByLocalArea = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ComboBoxGroup = New System.Windows.Forms.ComboBox()
        Me.Label_FilterByGroup = New System.Windows.Forms.Label()
        Me.Label_USER_COUNT = New System.Windows.Forms.Label()
        Me.Panel_BOTTOM = New System.Windows.Forms.Panel()
        Me.btnDel = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.ListViewUsers = New System.Windows.Forms.ListView()
        Me.Panel_TOP.SuspendLayout()
        Me.Panel_BOTTOM.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_TOP
        '
        Me.Panel_TOP.BackColor = System.Drawing.Color.White
        Me.Panel_TOP.Controls.Add(Me.ComboBoxLocalArea)
        Me.Panel_TOP.Controls.Add(Me.Label_FilterByLocalArea)
        Me.Panel_TOP.Controls.Add(Me.PictureBox1)
        Me.Panel_TOP.Controls.Add(Me.ComboBoxGroup)
        Me.Panel_TOP.Controls.Add(Me.Label_FilterByGroup)
        Me.Panel_TOP.Controls.Add(Me.Label_USER_COUNT)
        Me.Panel_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_TOP.Name = "Panel_TOP"
        Me.Panel_TOP.Size = New System.Drawing.Size(720, 40)
        Me.Panel_TOP.TabIndex = 11
        '
        'ComboBoxLocalArea
        '
        Me.ComboBoxLocalArea.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLocalArea.Location = New System.Drawing.Point(408, 10)
        Me.ComboBoxLocalArea.MaxDropDownItems = 20
        Me.ComboBoxLocalArea.Name = "ComboBoxLocalArea"
        Me.ComboBoxLocalArea.Size = New System.Drawing.Size(208, 21)
        Me.ComboBoxLocalArea.TabIndex = 16
        '
        'Label_FilterByLocalArea
        '
        Me.Label_FilterByLocalArea.Location = New System.Drawing.Point(320, 10)
        Me.Label_FilterByLocalArea.Name = "Label_FilterByLocalArea"
        Me.Label_FilterByLocalArea.Size = New System.Drawing.Size(80, 21)
        Me.Label_FilterByLocalArea.TabIndex = 15
        Me.Label_FilterByLocalArea.Text = "by Local Area"
        Me.Label_FilterByLocalArea.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(16, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 14
        Me.PictureBox1.TabStop = False
        '
        'ComboBoxGroup
        '
        Me.ComboBoxGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGroup.Location = New System.Drawing.Point(144, 10)
        Me.ComboBoxGroup.MaxDropDownItems = 20
        Me.ComboBoxGroup.Name = "ComboBoxGroup"
        Me.ComboBoxGroup.Size = New System.Drawing.Size(168, 21)
        Me.ComboBoxGroup.TabIndex = 13
        '
        'Label_FilterByGroup
        '
        Me.Label_FilterByGroup.Location = New System.Drawing.Point(56, 10)
        Me.Label_FilterByGroup.Name = "Label_FilterByGroup"
        Me.Label_FilterByGroup.Size = New System.Drawing.Size(80, 21)
        Me.Label_FilterByGroup.TabIndex = 12
        Me.Label_FilterByGroup.Text = "Filter by Group"
        Me.Label_FilterByGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_USER_COUNT
        '
        Me.Label_USER_COUNT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_USER_COUNT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_USER_COUNT.Location = New System.Drawing.Point(640, 20)
        Me.Label_USER_COUNT.Name = "Label_USER_COUNT"
        Me.Label_USER_COUNT.Size = New System.Drawing.Size(72, 16)
        Me.Label_USER_COUNT.TabIndex = 11
        Me.Label_USER_COUNT.Text = "No Users"
        Me.Label_USER_COUNT.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Panel_BOTTOM
        '
        Me.Panel_BOTTOM.Controls.Add(Me.btnDel)
        Me.Panel_BOTTOM.Controls.Add(Me.btnEdit)
        Me.Panel_BOTTOM.Controls.Add(Me.btnAdd)
        Me.Panel_BOTTOM.Controls.Add(Me.ListViewUsers)
        Me.Panel_BOTTOM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_BOTTOM.Location = New System.Drawing.Point(0, 40)
        Me.Panel_BOTTOM.Name = "Panel_BOTTOM"
        Me.Panel_BOTTOM.Size = New System.Drawing.Size(720, 406)
        Me.Panel_BOTTOM.TabIndex = 12
        '
        'btnDel
        '
        Me.btnDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDel.Location = New System.Drawing.Point(648, 32)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(64, 24)
        Me.btnDel.TabIndex = 12
        Me.btnDel.Text = "&Delete"
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.Location = New System.Drawing.Point(648, 8)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(64, 24)
        Me.btnEdit.TabIndex = 11
        Me.btnEdit.Text = "&Edit"
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Location = New System.Drawing.Point(648, 56)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(64, 24)
        Me.btnAdd.TabIndex = 10
        Me.btnAdd.Text = "&New .."
        '
        'ListViewUsers
        '
        Me.ListViewUsers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewUsers.FullRowSelect = True
        Me.ListViewUsers.GridLines = True
        Me.ListViewUsers.HideSelection = False
        Me.ListViewUsers.Location = New System.Drawing.Point(8, 8)
        Me.ListViewUsers.MultiSelect = False
        Me.ListViewUsers.Name = "ListViewUsers"
        Me.ListViewUsers.Size = New System.Drawing.Size(632, 392)
        Me.ListViewUsers.TabIndex = 9
        Me.ListViewUsers.View = System.Windows.Forms.View.Details
        '
        'FormAdmin_Users
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(720, 446)
        Me.Controls.Add(Me.Panel_BOTTOM)
        Me.Controls.Add(Me.Panel_TOP)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "FormAdmin_Users"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Users"
        Me.Panel_TOP.ResumeLayout(False)
        Me.Panel_BOTTOM.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
