<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormQuickSketch
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel_TOP As System.Windows.Forms.Panel
    Friend WithEvents Panel_FILL As System.Windows.Forms.Panel
    Friend WithEvents ComboBoxTool As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxColor As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelXY As System.Windows.Forms.Label
    Friend WithEvents btnUndo As System.Windows.Forms.Button
    Friend WithEvents btnClearImage As System.Windows.Forms.Button
    Friend WithEvents Label_Instructions As System.Windows.Forms.Label
    Friend WithEvents btnTemplates As System.Windows.Forms.Button
    'IMPORTANT: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel_TOP = New System.Windows.Forms.Panel()
        Me.LabelXY = New System.Windows.Forms.Label()
        Me.Label_Instructions = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnClearImage = New System.Windows.Forms.Button()
        Me.btnTemplates = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.ComboBoxWidth = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnUndo = New System.Windows.Forms.Button()
        Me.ComboBoxColor = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBoxTool = New System.Windows.Forms.ComboBox()
        Me.Panel_FILL = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel_TOP.SuspendLayout()
        Me.Panel_FILL.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_TOP
        '
        Me.Panel_TOP.BackColor = System.Drawing.SystemColors.Control
        Me.Panel_TOP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_TOP.Controls.Add(Me.LabelXY)
        Me.Panel_TOP.Controls.Add(Me.Label_Instructions)
        Me.Panel_TOP.Controls.Add(Me.btnCancel)
        Me.Panel_TOP.Controls.Add(Me.btnClearImage)
        Me.Panel_TOP.Controls.Add(Me.btnTemplates)
        Me.Panel_TOP.Controls.Add(Me.btnSave)
        Me.Panel_TOP.Controls.Add(Me.ComboBoxWidth)
        Me.Panel_TOP.Controls.Add(Me.Label3)
        Me.Panel_TOP.Controls.Add(Me.btnUndo)
        Me.Panel_TOP.Controls.Add(Me.ComboBoxColor)
        Me.Panel_TOP.Controls.Add(Me.Label2)
        Me.Panel_TOP.Controls.Add(Me.Label1)
        Me.Panel_TOP.Controls.Add(Me.ComboBoxTool)
        Me.Panel_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_TOP.Name = "Panel_TOP"
        Me.Panel_TOP.Size = New System.Drawing.Size(804, 64)
        Me.Panel_TOP.TabIndex = 0
        '
        'LabelXY
        '
        Me.LabelXY.Location = New System.Drawing.Point(672, 32)
        Me.LabelXY.Name = "LabelXY"
        Me.LabelXY.Size = New System.Drawing.Size(120, 24)
        Me.LabelXY.TabIndex = 12
        Me.LabelXY.Text = "(0,0)  [0]"
        Me.LabelXY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_Instructions
        '
        Me.Label_Instructions.Location = New System.Drawing.Point(488, 8)
        Me.Label_Instructions.Name = "Label_Instructions"
        Me.Label_Instructions.Size = New System.Drawing.Size(304, 16)
        Me.Label_Instructions.TabIndex = 11
        Me.Label_Instructions.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(144, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "&Cancel"
        '
        'btnClearImage
        '
        Me.btnClearImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearImage.Location = New System.Drawing.Point(368, 4)
        Me.btnClearImage.Name = "btnClearImage"
        Me.btnClearImage.Size = New System.Drawing.Size(104, 24)
        Me.btnClearImage.TabIndex = 9
        Me.btnClearImage.Text = "&Clear Image"
        '
        'btnTemplates
        '
        Me.btnTemplates.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTemplates.Location = New System.Drawing.Point(248, 4)
        Me.btnTemplates.Name = "btnTemplates"
        Me.btnTemplates.Size = New System.Drawing.Size(96, 24)
        Me.btnTemplates.TabIndex = 8
        Me.btnTemplates.Text = "&Templates"
        '
        'btnSave
        '
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Location = New System.Drawing.Point(56, 4)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(80, 24)
        Me.btnSave.TabIndex = 7
        Me.btnSave.Text = "&Save"
        '
        'ComboBoxWidth
        '
        Me.ComboBoxWidth.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxWidth.Location = New System.Drawing.Point(448, 33)
        Me.ComboBoxWidth.Name = "ComboBoxWidth"
        Me.ComboBoxWidth.Size = New System.Drawing.Size(144, 21)
        Me.ComboBoxWidth.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label3.Location = New System.Drawing.Point(400, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Width"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnUndo
        '
        Me.btnUndo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUndo.Location = New System.Drawing.Point(600, 32)
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(64, 24)
        Me.btnUndo.TabIndex = 4
        Me.btnUndo.Text = "&Undo"
        '
        'ComboBoxColor
        '
        Me.ComboBoxColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxColor.Location = New System.Drawing.Point(248, 33)
        Me.ComboBoxColor.Name = "ComboBoxColor"
        Me.ComboBoxColor.Size = New System.Drawing.Size(144, 21)
        Me.ComboBoxColor.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label2.Location = New System.Drawing.Point(200, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Color"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label1.Location = New System.Drawing.Point(8, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Tool"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxTool
        '
        Me.ComboBoxTool.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTool.Location = New System.Drawing.Point(56, 33)
        Me.ComboBoxTool.Name = "ComboBoxTool"
        Me.ComboBoxTool.Size = New System.Drawing.Size(144, 21)
        Me.ComboBoxTool.TabIndex = 0
        '
        'Panel_FILL
        '
        Me.Panel_FILL.Controls.Add(Me.PictureBox1)
        Me.Panel_FILL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_FILL.Location = New System.Drawing.Point(0, 64)
        Me.Panel_FILL.Name = "Panel_FILL"
        Me.Panel_FILL.Size = New System.Drawing.Size(804, 603)
        Me.Panel_FILL.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(2, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(800, 600)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'FormQuickSketch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(804, 667)
        Me.Controls.Add(Me.Panel_FILL)
        Me.Controls.Add(Me.Panel_TOP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormQuickSketch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "QuickSketch"
        Me.Panel_TOP.ResumeLayout(False)
        Me.Panel_FILL.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ComboBoxWidth As System.Windows.Forms.ComboBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
