Partial Public Class FormTicketAttachmentDownload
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
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label_Description As System.Windows.Forms.Label
    Friend WithEvents Timer_FormClose As System.Windows.Forms.Timer
    Friend WithEvents Label_RECV As System.Windows.Forms.Label
    Friend WithEvents Label_SIZE As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label_Description = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label_RECV = New System.Windows.Forms.Label()
        Me.Timer_FormClose = New System.Windows.Forms.Timer(Me.components)
        Me.Label_SIZE = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label_Description
        '
        Me.Label_Description.Location = New System.Drawing.Point(56, 16)
        Me.Label_Description.Name = "Label_Description"
        Me.Label_Description.Size = New System.Drawing.Size(288, 16)
        Me.Label_Description.TabIndex = 0
        Me.Label_Description.Text = "Downloading Attachment"
        Me.Label_Description.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(17, 40)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(368, 16)
        Me.ProgressBar1.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(164, 64)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'Label_RECV
        '
        Me.Label_RECV.Location = New System.Drawing.Point(16, 64)
        Me.Label_RECV.Name = "Label_RECV"
        Me.Label_RECV.Size = New System.Drawing.Size(136, 23)
        Me.Label_RECV.TabIndex = 3
        Me.Label_RECV.Text = "0 bytes"
        '
        'Timer_FormClose
        '
        '
        'Label_SIZE
        '
        Me.Label_SIZE.Location = New System.Drawing.Point(248, 64)
        Me.Label_SIZE.Name = "Label_SIZE"
        Me.Label_SIZE.Size = New System.Drawing.Size(136, 23)
        Me.Label_SIZE.TabIndex = 4
        Me.Label_SIZE.Text = "0 bytes"
        Me.Label_SIZE.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FormTicketAttachmentDownload
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(402, 96)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label_SIZE)
        Me.Controls.Add(Me.Label_RECV)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Label_Description)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormTicketAttachmentDownload"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Downloading Attachment"
        Me.ResumeLayout(False)

    End Sub

End Class
