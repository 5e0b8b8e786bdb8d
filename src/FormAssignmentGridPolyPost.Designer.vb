Imports System.Windows.Forms

Partial Class FormAssignmentGridPolyPost
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label_Operation As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Label_Operation = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(17, 40)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(296, 16)
        Me.ProgressBar1.TabIndex = 12
        '
        'Label_Operation
        '
        Me.Label_Operation.BackColor = System.Drawing.Color.SteelBlue
        Me.Label_Operation.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label_Operation.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Operation.ForeColor = System.Drawing.Color.LemonChiffon
        Me.Label_Operation.Location = New System.Drawing.Point(0, 0)
        Me.Label_Operation.Name = "Label_Operation"
        Me.Label_Operation.Size = New System.Drawing.Size(330, 32)
        Me.Label_Operation.TabIndex = 13
        Me.Label_Operation.Text = "Posting Selection"
        Me.Label_Operation.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FormAssignmentGridPolyPost
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(330, 64)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label_Operation)
        Me.Controls.Add(Me.ProgressBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAreaAssignGridPost"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Posting Changes"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
