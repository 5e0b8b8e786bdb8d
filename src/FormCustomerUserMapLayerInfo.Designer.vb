Partial Class FormCustomerUserMapLayerInfo
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ComboBoxLabelAttribute As System.Windows.Forms.ComboBox
    Friend WithEvents txtLayerName As System.Windows.Forms.TextBox
    Friend WithEvents txtShapeType As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBoxImage As System.Windows.Forms.PictureBox
    Friend WithEvents txtAlpha As System.Windows.Forms.TextBox
    Friend WithEvents txtBlue As System.Windows.Forms.TextBox
    Friend WithEvents txtGreen As System.Windows.Forms.TextBox
    Friend WithEvents txtRed As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TrackBarAlpha As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBarBlue As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBarGreen As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBarRed As System.Windows.Forms.TrackBar
    Friend WithEvents btnSelectColor As System.Windows.Forms.Button
    Friend WithEvents ComboBoxLineStyle As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxFillStyle As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxPointStyle As System.Windows.Forms.ComboBox
    Friend WithEvents Label_LabelField As System.Windows.Forms.Label
    Friend WithEvents Label_LineStyle As System.Windows.Forms.Label
    Friend WithEvents Label_LineWidth As System.Windows.Forms.Label
    Friend WithEvents ComboBoxLineWidth As System.Windows.Forms.ComboBox
    Friend WithEvents Label_FillStyle As System.Windows.Forms.Label
    Friend WithEvents Label_PointStyle As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtLayerName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtShapeType = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.ComboBoxLabelAttribute = New System.Windows.Forms.ComboBox
        Me.Label_LabelField = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtAlpha = New System.Windows.Forms.TextBox
        Me.txtBlue = New System.Windows.Forms.TextBox
        Me.txtGreen = New System.Windows.Forms.TextBox
        Me.txtRed = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.TrackBarAlpha = New System.Windows.Forms.TrackBar
        Me.TrackBarBlue = New System.Windows.Forms.TrackBar
        Me.TrackBarGreen = New System.Windows.Forms.TrackBar
        Me.TrackBarRed = New System.Windows.Forms.TrackBar
        Me.btnSelectColor = New System.Windows.Forms.Button
        Me.PictureBoxImage = New System.Windows.Forms.PictureBox
        Me.Label_LineStyle = New System.Windows.Forms.Label
        Me.ComboBoxLineStyle = New System.Windows.Forms.ComboBox
        Me.Label_LineWidth = New System.Windows.Forms.Label
        Me.ComboBoxLineWidth = New System.Windows.Forms.ComboBox
        Me.Label_FillStyle = New System.Windows.Forms.Label
        Me.ComboBoxFillStyle = New System.Windows.Forms.ComboBox
        Me.Label_PointStyle = New System.Windows.Forms.Label
        Me.ComboBoxPointStyle = New System.Windows.Forms.ComboBox
        Me.GroupBox1.SuspendLayout()
        CType(Me.TrackBarAlpha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarBlue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarGreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarRed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLayerName
        '
        Me.txtLayerName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtLayerName.Location = New System.Drawing.Point(96, 8)
        Me.txtLayerName.Name = "txtLayerName"
        Me.txtLayerName.ReadOnly = True
        Me.txtLayerName.Size = New System.Drawing.Size(248, 13)
        Me.txtLayerName.TabIndex = 8
        Me.txtLayerName.Text = "<Layername>"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Type"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtShapeType
        '
        Me.txtShapeType.AutoSize = False
        Me.txtShapeType.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtShapeType.Location = New System.Drawing.Point(96, 32)
        Me.txtShapeType.Name = "txtShapeType"
        Me.txtShapeType.ReadOnly = True
        Me.txtShapeType.Size = New System.Drawing.Size(128, 16)
        Me.txtShapeType.TabIndex = 9
        Me.txtShapeType.Text = "<Polygon>"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(368, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(368, 32)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "&Cancel"
        '
        'ComboBoxLabelAttribute
        '
        Me.ComboBoxLabelAttribute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLabelAttribute.Location = New System.Drawing.Point(88, 64)
        Me.ComboBoxLabelAttribute.MaxDropDownItems = 16
        Me.ComboBoxLabelAttribute.Name = "ComboBoxLabelAttribute"
        Me.ComboBoxLabelAttribute.Size = New System.Drawing.Size(336, 21)
        Me.ComboBoxLabelAttribute.TabIndex = 0
        '
        'Label_LabelField
        '
        Me.Label_LabelField.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_LabelField.Location = New System.Drawing.Point(8, 64)
        Me.Label_LabelField.Name = "Label_LabelField"
        Me.Label_LabelField.Size = New System.Drawing.Size(72, 24)
        Me.Label_LabelField.TabIndex = 12
        Me.Label_LabelField.Text = "Label Field"
        Me.Label_LabelField.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 296)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 16)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Color"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtAlpha)
        Me.GroupBox1.Controls.Add(Me.txtBlue)
        Me.GroupBox1.Controls.Add(Me.txtGreen)
        Me.GroupBox1.Controls.Add(Me.txtRed)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.TrackBarAlpha)
        Me.GroupBox1.Controls.Add(Me.TrackBarBlue)
        Me.GroupBox1.Controls.Add(Me.TrackBarGreen)
        Me.GroupBox1.Controls.Add(Me.TrackBarRed)
        Me.GroupBox1.Controls.Add(Me.btnSelectColor)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(88, 296)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(336, 176)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        '
        'txtAlpha
        '
        Me.txtAlpha.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAlpha.Location = New System.Drawing.Point(264, 112)
        Me.txtAlpha.Name = "txtAlpha"
        Me.txtAlpha.ReadOnly = True
        Me.txtAlpha.Size = New System.Drawing.Size(48, 13)
        Me.txtAlpha.TabIndex = 7
        Me.txtAlpha.Text = "0"
        Me.txtAlpha.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBlue
        '
        Me.txtBlue.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtBlue.Location = New System.Drawing.Point(264, 80)
        Me.txtBlue.Name = "txtBlue"
        Me.txtBlue.ReadOnly = True
        Me.txtBlue.Size = New System.Drawing.Size(48, 13)
        Me.txtBlue.TabIndex = 5
        Me.txtBlue.Text = "0"
        Me.txtBlue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtGreen
        '
        Me.txtGreen.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtGreen.Location = New System.Drawing.Point(264, 48)
        Me.txtGreen.Name = "txtGreen"
        Me.txtGreen.ReadOnly = True
        Me.txtGreen.Size = New System.Drawing.Size(48, 13)
        Me.txtGreen.TabIndex = 3
        Me.txtGreen.Text = "0"
        Me.txtGreen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtRed
        '
        Me.txtRed.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtRed.Location = New System.Drawing.Point(264, 16)
        Me.txtRed.Name = "txtRed"
        Me.txtRed.ReadOnly = True
        Me.txtRed.Size = New System.Drawing.Size(48, 13)
        Me.txtRed.TabIndex = 1
        Me.txtRed.Text = "0"
        Me.txtRed.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 24)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Alpha"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(24, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 24)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Blue"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(24, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 24)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Green"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(24, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 24)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Red"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TrackBarAlpha
        '
        Me.TrackBarAlpha.AutoSize = False
        Me.TrackBarAlpha.Location = New System.Drawing.Point(88, 112)
        Me.TrackBarAlpha.Maximum = 255
        Me.TrackBarAlpha.Name = "TrackBarAlpha"
        Me.TrackBarAlpha.Size = New System.Drawing.Size(168, 24)
        Me.TrackBarAlpha.TabIndex = 6
        '
        'TrackBarBlue
        '
        Me.TrackBarBlue.AutoSize = False
        Me.TrackBarBlue.Location = New System.Drawing.Point(88, 80)
        Me.TrackBarBlue.Maximum = 255
        Me.TrackBarBlue.Name = "TrackBarBlue"
        Me.TrackBarBlue.Size = New System.Drawing.Size(168, 24)
        Me.TrackBarBlue.TabIndex = 4
        '
        'TrackBarGreen
        '
        Me.TrackBarGreen.AutoSize = False
        Me.TrackBarGreen.Location = New System.Drawing.Point(88, 48)
        Me.TrackBarGreen.Maximum = 255
        Me.TrackBarGreen.Name = "TrackBarGreen"
        Me.TrackBarGreen.Size = New System.Drawing.Size(168, 24)
        Me.TrackBarGreen.TabIndex = 2
        '
        'TrackBarRed
        '
        Me.TrackBarRed.AutoSize = False
        Me.TrackBarRed.Location = New System.Drawing.Point(88, 16)
        Me.TrackBarRed.Maximum = 255
        Me.TrackBarRed.Name = "TrackBarRed"
        Me.TrackBarRed.Size = New System.Drawing.Size(168, 24)
        Me.TrackBarRed.TabIndex = 0
        '
        'btnSelectColor
        '
        Me.btnSelectColor.Location = New System.Drawing.Point(208, 144)
        Me.btnSelectColor.Name = "btnSelectColor"
        Me.btnSelectColor.Size = New System.Drawing.Size(104, 24)
        Me.btnSelectColor.TabIndex = 8
        Me.btnSelectColor.Text = "Color Select ..."
        '
        'PictureBoxImage
        '
        Me.PictureBoxImage.BackColor = System.Drawing.Color.Beige
        Me.PictureBoxImage.Location = New System.Drawing.Point(88, 160)
        Me.PictureBoxImage.Name = "PictureBoxImage"
        Me.PictureBoxImage.Size = New System.Drawing.Size(336, 128)
        Me.PictureBoxImage.TabIndex = 44
        Me.PictureBoxImage.TabStop = False
        '
        'Label_LineStyle
        '
        Me.Label_LineStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_LineStyle.Location = New System.Drawing.Point(8, 88)
        Me.Label_LineStyle.Name = "Label_LineStyle"
        Me.Label_LineStyle.Size = New System.Drawing.Size(72, 24)
        Me.Label_LineStyle.TabIndex = 13
        Me.Label_LineStyle.Text = "Line Style"
        Me.Label_LineStyle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxLineStyle
        '
        Me.ComboBoxLineStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxLineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLineStyle.Location = New System.Drawing.Point(88, 88)
        Me.ComboBoxLineStyle.Name = "ComboBoxLineStyle"
        Me.ComboBoxLineStyle.Size = New System.Drawing.Size(144, 21)
        Me.ComboBoxLineStyle.TabIndex = 1
        '
        'Label_LineWidth
        '
        Me.Label_LineWidth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_LineWidth.Location = New System.Drawing.Point(240, 88)
        Me.Label_LineWidth.Name = "Label_LineWidth"
        Me.Label_LineWidth.Size = New System.Drawing.Size(64, 24)
        Me.Label_LineWidth.TabIndex = 14
        Me.Label_LineWidth.Text = "Thickness"
        Me.Label_LineWidth.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxLineWidth
        '
        Me.ComboBoxLineWidth.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxLineWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLineWidth.Location = New System.Drawing.Point(312, 88)
        Me.ComboBoxLineWidth.Name = "ComboBoxLineWidth"
        Me.ComboBoxLineWidth.Size = New System.Drawing.Size(112, 21)
        Me.ComboBoxLineWidth.TabIndex = 2
        '
        'Label_FillStyle
        '
        Me.Label_FillStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_FillStyle.Location = New System.Drawing.Point(8, 112)
        Me.Label_FillStyle.Name = "Label_FillStyle"
        Me.Label_FillStyle.Size = New System.Drawing.Size(72, 24)
        Me.Label_FillStyle.TabIndex = 15
        Me.Label_FillStyle.Text = "Polygon Fill"
        Me.Label_FillStyle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxFillStyle
        '
        Me.ComboBoxFillStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxFillStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFillStyle.Location = New System.Drawing.Point(88, 112)
        Me.ComboBoxFillStyle.Name = "ComboBoxFillStyle"
        Me.ComboBoxFillStyle.Size = New System.Drawing.Size(208, 21)
        Me.ComboBoxFillStyle.TabIndex = 3
        '
        'Label_PointStyle
        '
        Me.Label_PointStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_PointStyle.Location = New System.Drawing.Point(8, 136)
        Me.Label_PointStyle.Name = "Label_PointStyle"
        Me.Label_PointStyle.Size = New System.Drawing.Size(72, 24)
        Me.Label_PointStyle.TabIndex = 16
        Me.Label_PointStyle.Text = "Point Style"
        Me.Label_PointStyle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboBoxPointStyle
        '
        Me.ComboBoxPointStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxPointStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPointStyle.Location = New System.Drawing.Point(88, 136)
        Me.ComboBoxPointStyle.Name = "ComboBoxPointStyle"
        Me.ComboBoxPointStyle.Size = New System.Drawing.Size(144, 21)
        Me.ComboBoxPointStyle.TabIndex = 4
        '
        'FormCustomerUserMapLayerInfo
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(450, 480)
        Me.Controls.Add(Me.ComboBoxPointStyle)
        Me.Controls.Add(Me.Label_PointStyle)
        Me.Controls.Add(Me.Label_FillStyle)
        Me.Controls.Add(Me.ComboBoxFillStyle)
        Me.Controls.Add(Me.Label_LineWidth)
        Me.Controls.Add(Me.ComboBoxLineWidth)
        Me.Controls.Add(Me.Label_LineStyle)
        Me.Controls.Add(Me.ComboBoxLineStyle)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label_LabelField)
        Me.Controls.Add(Me.ComboBoxLabelAttribute)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtShapeType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtLayerName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBoxImage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCustomerUserMapLayerInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Local Layer Information"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.TrackBarAlpha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarBlue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarGreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarRed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
