Partial Class FormCustomerUserMapLayerSelect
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

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ListViewLayers As System.Windows.Forms.ListView
    Friend WithEvents ListViewCounties As System.Windows.Forms.ListView
    Friend WithEvents Label_Counties As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ListViewLayers = New System.Windows.Forms.ListView
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.ListViewCounties = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.Label_Counties = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ListViewLayers
        '
        Me.ListViewLayers.FullRowSelect = True
        Me.ListViewLayers.GridLines = True
        Me.ListViewLayers.Location = New System.Drawing.Point(8, 56)
        Me.ListViewLayers.Name = "ListViewLayers"
        Me.ListViewLayers.Size = New System.Drawing.Size(320, 176)
        Me.ListViewLayers.TabIndex = 0
        Me.ListViewLayers.View = System.Windows.Forms.View.Details
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(568, 24)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "The following unconfigured layers were found in the mapping folder.  Select a laye" & _
        "r to configure."
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(304, 240)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(224, 240)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        '
        'ListViewCounties
        '
        Me.ListViewCounties.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListViewCounties.FullRowSelect = True
        Me.ListViewCounties.GridLines = True
        Me.ListViewCounties.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewCounties.Location = New System.Drawing.Point(336, 56)
        Me.ListViewCounties.MultiSelect = False
        Me.ListViewCounties.Name = "ListViewCounties"
        Me.ListViewCounties.Size = New System.Drawing.Size(243, 176)
        Me.ListViewCounties.TabIndex = 4
        Me.ListViewCounties.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "FIPS"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "County"
        '
        'Label_Counties
        '
        Me.Label_Counties.Location = New System.Drawing.Point(344, 32)
        Me.Label_Counties.Name = "Label_Counties"
        Me.Label_Counties.Size = New System.Drawing.Size(240, 24)
        Me.Label_Counties.TabIndex = 5
        Me.Label_Counties.Text = "Selected layer in the following Counties"
        Me.Label_Counties.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(192, 24)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Layers"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormCustomerUserMapLayerSelect
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(602, 272)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label_Counties)
        Me.Controls.Add(Me.ListViewCounties)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListViewLayers)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCustomerUserMapLayerSelect"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add New Local Layer"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
