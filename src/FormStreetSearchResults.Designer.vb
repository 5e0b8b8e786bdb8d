<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormStreetSearchResults
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnCopyToStreet As System.Windows.Forms.Button
    Friend WithEvents btnCopyToCross As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ListBoxSearchResults As System.Windows.Forms.ListBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCopyToStreet = New System.Windows.Forms.Button()
        Me.btnCopyToCross = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ListBoxSearchResults = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'btnCopyToStreet
        '
        Me.btnCopyToStreet.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCopyToStreet.Location = New System.Drawing.Point(264, 8)
        Me.btnCopyToStreet.Name = "btnCopyToStreet"
        Me.btnCopyToStreet.Size = New System.Drawing.Size(72, 32)
        Me.btnCopyToStreet.TabIndex = 1
        Me.btnCopyToStreet.Text = "Copy to Street"
        '
        'btnCopyToCross
        '
        Me.btnCopyToCross.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCopyToCross.Location = New System.Drawing.Point(264, 40)
        Me.btnCopyToCross.Name = "btnCopyToCross"
        Me.btnCopyToCross.Size = New System.Drawing.Size(72, 32)
        Me.btnCopyToCross.TabIndex = 2
        Me.btnCopyToCross.Text = "Copy to Cross"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(264, 80)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 24)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        '
        'ListBoxSearchResults
        '
        Me.ListBoxSearchResults.Location = New System.Drawing.Point(8, 8)
        Me.ListBoxSearchResults.Name = "ListBoxSearchResults"
        Me.ListBoxSearchResults.Size = New System.Drawing.Size(248, 134)
        Me.ListBoxSearchResults.TabIndex = 0
        '
        'FormStreetSearchResults
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(352, 150)
        Me.Controls.Add(Me.ListBoxSearchResults)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnCopyToCross)
        Me.Controls.Add(Me.btnCopyToStreet)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormStreetSearchResults"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Search Results"
        Me.ResumeLayout(False)

    End Sub

End Class
