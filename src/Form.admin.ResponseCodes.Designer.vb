Partial Class FormAdmin_ResponseCodes
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents ListViewResponseCodes As System.Windows.Forms.ListView
    Friend WithEvents Panel_TOP As System.Windows.Forms.Panel
    Friend WithEvents Label_Message As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ListViewResponseCodes = New System.Windows.Forms.ListView
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnEdit = New System.Windows.Forms.Button
        Me.btnNew = New System.Windows.Forms.Button
        Me.Panel_TOP = New System.Windows.Forms.Panel
        Me.Label_Message = New System.Windows.Forms.Label
        Me.Panel_TOP.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListViewResponseCodes
        '
        Me.ListViewResponseCodes.FullRowSelect = True
        Me.ListViewResponseCodes.GridLines = True
        Me.ListViewResponseCodes.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewResponseCodes.HideSelection = False
        Me.ListViewResponseCodes.Location = New System.Drawing.Point(8, 48)
        Me.ListViewResponseCodes.MultiSelect = False
        Me.ListViewResponseCodes.Name = "ListViewResponseCodes"
        Me.ListViewResponseCodes.Size = New System.Drawing.Size(472, 272)
        Me.ListViewResponseCodes.TabIndex = 19
        Me.ListViewResponseCodes.View = System.Windows.Forms.View.Details
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(488, 104)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(72, 24)
        Me.btnDelete.TabIndex = 18
        Me.btnDelete.Text = "&Delete"
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(488, 76)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(72, 24)
        Me.btnEdit.TabIndex = 17
        Me.btnEdit.Text = "&Edit ..."
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(488, 48)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(72, 24)
        Me.btnNew.TabIndex = 16
        Me.btnNew.Text = "&New ..."
        '
        'Panel_TOP
        '
        Me.Panel_TOP.BackColor = System.Drawing.Color.White
        Me.Panel_TOP.Controls.Add(Me.Label_Message)
        Me.Panel_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_TOP.Name = "Panel_TOP"
        Me.Panel_TOP.Size = New System.Drawing.Size(568, 40)
        Me.Panel_TOP.TabIndex = 20
        '
        'Label_Message
        '
        Me.Label_Message.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Message.Location = New System.Drawing.Point(16, 8)
        Me.Label_Message.Name = "Label_Message"
        Me.Label_Message.Size = New System.Drawing.Size(536, 24)
        Me.Label_Message.TabIndex = 0
        Me.Label_Message.Text = "Specify Response Codes you wish to use with WebTMS.  If a new response code is ad" & _
            "ded, you then need to go into +Response setup and speicify the +Response transla" & _
            "tion code."
        Me.Label_Message.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormAdmin_ResponseCodes
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(568, 328)
        Me.Controls.Add(Me.Panel_TOP)
        Me.Controls.Add(Me.ListViewResponseCodes)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnNew)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAdmin_ResponseCodes"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "WebTMS Response Codes"
        Me.Panel_TOP.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
