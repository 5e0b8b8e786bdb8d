Option Strict On
Option Explicit On 

Partial Public Class FormAdmin_Users_Edit_EmailCC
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents ComboBoxEMail As System.Windows.Forms.ComboBox
    Friend WithEvents LabelCenter_IR As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.ComboBoxEMail = New System.Windows.Forms.ComboBox()
        Me.LabelCenter_IR = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(344, 36)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(344, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&OK"
        '
        'ComboBoxEMail
        '
        Me.ComboBoxEMail.Location = New System.Drawing.Point(88, 16)
        Me.ComboBoxEMail.MaxDropDownItems = 24
        Me.ComboBoxEMail.Name = "ComboBoxEMail"
        Me.ComboBoxEMail.Size = New System.Drawing.Size(236, 21)
        Me.ComboBoxEMail.TabIndex = 0
        '
        'LabelCenter_IR
        '
        Me.LabelCenter_IR.Location = New System.Drawing.Point(8, 16)
        Me.LabelCenter_IR.Name = "LabelCenter_IR"
        Me.LabelCenter_IR.Size = New System.Drawing.Size(72, 21)
        Me.LabelCenter_IR.TabIndex = 3
        Me.LabelCenter_IR.Text = "E-Mail CC"
        Me.LabelCenter_IR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FormAdmin_Users_Edit_EmailCC
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(416, 70)
        Me.Controls.Add(Me.ComboBoxEMail)
        Me.Controls.Add(Me.LabelCenter_IR)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAdmin_Users_Edit_EmailCC"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "E-Mail CC"
        Me.ResumeLayout(False)

    End Sub

End Class
