Partial Class FormTicketAttachmentAdd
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.txtAttachmentInfo_Comment = New System.Windows.Forms.TextBox
        Me.txtAttachmentInfo_mimetype = New System.Windows.Forms.TextBox
        Me.txtAttachmentInfo_length = New System.Windows.Forms.TextBox
        Me.txtAttachmentInfo_client_filename = New System.Windows.Forms.TextBox
        Me.txtAttachmentInfo_filename = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.CheckBoxApplyToRest = New System.Windows.Forms.CheckBox
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtAttachmentInfo_Comment)
        Me.GroupBox2.Controls.Add(Me.txtAttachmentInfo_mimetype)
        Me.GroupBox2.Controls.Add(Me.txtAttachmentInfo_length)
        Me.GroupBox2.Controls.Add(Me.txtAttachmentInfo_client_filename)
        Me.GroupBox2.Controls.Add(Me.txtAttachmentInfo_filename)
        Me.GroupBox2.Controls.Add(Me.Label29)
        Me.GroupBox2.Controls.Add(Me.Label30)
        Me.GroupBox2.Controls.Add(Me.Label31)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(456, 224)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Attachment Information"
        '
        'txtAttachmentInfo_Comment
        '
        Me.txtAttachmentInfo_Comment.AcceptsReturn = True
        Me.txtAttachmentInfo_Comment.Location = New System.Drawing.Point(96, 136)
        Me.txtAttachmentInfo_Comment.MaxLength = 255
        Me.txtAttachmentInfo_Comment.Multiline = True
        Me.txtAttachmentInfo_Comment.Name = "txtAttachmentInfo_Comment"
        Me.txtAttachmentInfo_Comment.Size = New System.Drawing.Size(352, 72)
        Me.txtAttachmentInfo_Comment.TabIndex = 9
        Me.txtAttachmentInfo_Comment.Text = ""
        Me.txtAttachmentInfo_Comment.WordWrap = False
        '
        'txtAttachmentInfo_mimetype
        '
        Me.txtAttachmentInfo_mimetype.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAttachmentInfo_mimetype.Location = New System.Drawing.Point(96, 80)
        Me.txtAttachmentInfo_mimetype.Name = "txtAttachmentInfo_mimetype"
        Me.txtAttachmentInfo_mimetype.ReadOnly = True
        Me.txtAttachmentInfo_mimetype.Size = New System.Drawing.Size(296, 13)
        Me.txtAttachmentInfo_mimetype.TabIndex = 7
        Me.txtAttachmentInfo_mimetype.TabStop = False
        Me.txtAttachmentInfo_mimetype.Text = ""
        '
        'txtAttachmentInfo_length
        '
        Me.txtAttachmentInfo_length.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAttachmentInfo_length.Location = New System.Drawing.Point(96, 56)
        Me.txtAttachmentInfo_length.Name = "txtAttachmentInfo_length"
        Me.txtAttachmentInfo_length.ReadOnly = True
        Me.txtAttachmentInfo_length.Size = New System.Drawing.Size(168, 13)
        Me.txtAttachmentInfo_length.TabIndex = 6
        Me.txtAttachmentInfo_length.TabStop = False
        Me.txtAttachmentInfo_length.Text = ""
        '
        'txtAttachmentInfo_client_filename
        '
        Me.txtAttachmentInfo_client_filename.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAttachmentInfo_client_filename.Location = New System.Drawing.Point(96, 24)
        Me.txtAttachmentInfo_client_filename.Name = "txtAttachmentInfo_client_filename"
        Me.txtAttachmentInfo_client_filename.ReadOnly = True
        Me.txtAttachmentInfo_client_filename.Size = New System.Drawing.Size(352, 13)
        Me.txtAttachmentInfo_client_filename.TabIndex = 5
        Me.txtAttachmentInfo_client_filename.TabStop = False
        Me.txtAttachmentInfo_client_filename.Text = ""
        '
        'txtAttachmentInfo_filename
        '
        Me.txtAttachmentInfo_filename.Location = New System.Drawing.Point(96, 112)
        Me.txtAttachmentInfo_filename.Name = "txtAttachmentInfo_filename"
        Me.txtAttachmentInfo_filename.Size = New System.Drawing.Size(352, 20)
        Me.txtAttachmentInfo_filename.TabIndex = 8
        Me.txtAttachmentInfo_filename.Text = ""
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(8, 136)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(80, 24)
        Me.Label29.TabIndex = 4
        Me.Label29.Text = "Comment"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(8, 72)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(80, 24)
        Me.Label30.TabIndex = 2
        Me.Label30.Text = "Type"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(8, 48)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(80, 24)
        Me.Label31.TabIndex = 1
        Me.Label31.Text = "Size"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(8, 24)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(80, 24)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "Original Filename"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(8, 112)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(80, 24)
        Me.Label27.TabIndex = 3
        Me.Label27.Text = "Name"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(384, 240)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(296, 240)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        '
        'CheckBoxApplyToRest
        '
        Me.CheckBoxApplyToRest.Location = New System.Drawing.Point(8, 240)
        Me.CheckBoxApplyToRest.Name = "CheckBoxApplyToRest"
        Me.CheckBoxApplyToRest.Size = New System.Drawing.Size(256, 24)
        Me.CheckBoxApplyToRest.TabIndex = 1
        Me.CheckBoxApplyToRest.Text = "Apply to remaining attachments"
        '
        'FormTicketAttachmentAdd
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(474, 270)
        Me.Controls.Add(Me.CheckBoxApplyToRest)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FormTicketAttachmentAdd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ticket Attachment Properties"
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtAttachmentInfo_Comment As System.Windows.Forms.TextBox
    Friend WithEvents txtAttachmentInfo_mimetype As System.Windows.Forms.TextBox
    Friend WithEvents txtAttachmentInfo_length As System.Windows.Forms.TextBox
    Friend WithEvents txtAttachmentInfo_client_filename As System.Windows.Forms.TextBox
    Friend WithEvents txtAttachmentInfo_filename As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents CheckBoxApplyToRest As System.Windows.Forms.CheckBox
End Class
