Partial Class FormMapLayers
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents CheckBoxShowLocalLayers As System.Windows.Forms.CheckBox
    Friend WithEvents ListViewLayers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderType As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderShapes As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CheckBoxShowLocalLayers = New System.Windows.Forms.CheckBox
        Me.ListViewLayers = New System.Windows.Forms.ListView
        Me.ColumnHeaderName = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeaderType = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeaderShapes = New System.Windows.Forms.ColumnHeader
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'CheckBoxShowLocalLayers
        '
        Me.CheckBoxShowLocalLayers.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxShowLocalLayers.Location = New System.Drawing.Point(8, 8)
        Me.CheckBoxShowLocalLayers.Name = "CheckBoxShowLocalLayers"
        Me.CheckBoxShowLocalLayers.Size = New System.Drawing.Size(200, 24)
        Me.CheckBoxShowLocalLayers.TabIndex = 0
        Me.CheckBoxShowLocalLayers.Text = "Show Local Layers"
        '
        'ListViewLayers
        '
        Me.ListViewLayers.CheckBoxes = True
        Me.ListViewLayers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderName, Me.ColumnHeaderType, Me.ColumnHeaderShapes})
        Me.ListViewLayers.FullRowSelect = True
        Me.ListViewLayers.GridLines = True
        Me.ListViewLayers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewLayers.Location = New System.Drawing.Point(8, 40)
        Me.ListViewLayers.MultiSelect = False
        Me.ListViewLayers.Name = "ListViewLayers"
        Me.ListViewLayers.Size = New System.Drawing.Size(320, 176)
        Me.ListViewLayers.TabIndex = 1
        Me.ListViewLayers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderName
        '
        Me.ColumnHeaderName.Text = "Layer"
        Me.ColumnHeaderName.Width = 180
        '
        'ColumnHeaderType
        '
        Me.ColumnHeaderType.Text = "Type"
        '
        'ColumnHeaderShapes
        '
        Me.ColumnHeaderShapes.Text = "Shapes"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(168, 224)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(248, 224)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        '
        'FormMapLayers
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(336, 256)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.ListViewLayers)
        Me.Controls.Add(Me.CheckBoxShowLocalLayers)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormMapLayers"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Map Layers"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
