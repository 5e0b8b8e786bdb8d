Partial Class FormQueueAttachments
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
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents ListViewAttachments As System.Windows.Forms.ListView
    Friend WithEvents PictureBoxAttachmentThumbnail As System.Windows.Forms.PictureBox
    Friend WithEvents btnUpload As System.Windows.Forms.Button
    Friend WithEvents Label_QueueID As System.Windows.Forms.Label
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.ListViewAttachments = New System.Windows.Forms.ListView()
        Me.btnUpload = New System.Windows.Forms.Button()
        Me.PictureBoxAttachmentThumbnail = New System.Windows.Forms.PictureBox()
        Me.Label_QueueID = New System.Windows.Forms.Label()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(8, 8)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(192, 24)
        Me.Label28.TabIndex = 17
        Me.Label28.Text = "Attachments"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ListViewAttachments
        '
        Me.ListViewAttachments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewAttachments.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListViewAttachments.FullRowSelect = True
        Me.ListViewAttachments.GridLines = True
        Me.ListViewAttachments.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewAttachments.HideSelection = False
        Me.ListViewAttachments.Location = New System.Drawing.Point(8, 32)
        Me.ListViewAttachments.MultiSelect = False
        Me.ListViewAttachments.Name = "ListViewAttachments"
        Me.ListViewAttachments.Size = New System.Drawing.Size(568, 416)
        Me.ListViewAttachments.TabIndex = 16
        Me.ListViewAttachments.View = System.Windows.Forms.View.Details
        '
        'btnUpload
        '
        Me.btnUpload.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUpload.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpload.Location = New System.Drawing.Point(632, 32)
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.Size = New System.Drawing.Size(80, 32)
        Me.btnUpload.TabIndex = 18
        Me.btnUpload.Text = "&UPLOAD"
        '
        'PictureBoxAttachmentThumbnail
        '
        Me.PictureBoxAttachmentThumbnail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBoxAttachmentThumbnail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxAttachmentThumbnail.Location = New System.Drawing.Point(584, 120)
        Me.PictureBoxAttachmentThumbnail.Name = "PictureBoxAttachmentThumbnail"
        Me.PictureBoxAttachmentThumbnail.Size = New System.Drawing.Size(164, 164)
        Me.PictureBoxAttachmentThumbnail.TabIndex = 19
        Me.PictureBoxAttachmentThumbnail.TabStop = False
        '
        'Label_QueueID
        '
        Me.Label_QueueID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_QueueID.Enabled = False
        Me.Label_QueueID.Location = New System.Drawing.Point(712, 288)
        Me.Label_QueueID.Name = "Label_QueueID"
        Me.Label_QueueID.Size = New System.Drawing.Size(32, 24)
        Me.Label_QueueID.TabIndex = 20
        Me.Label_QueueID.Text = "250"
        Me.Label_QueueID.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnRemove
        '
        Me.btnRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemove.Location = New System.Drawing.Point(672, 88)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(72, 24)
        Me.btnRemove.TabIndex = 21
        Me.btnRemove.Text = "&Delete"
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.Location = New System.Drawing.Point(592, 88)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(72, 24)
        Me.btnEdit.TabIndex = 22
        Me.btnEdit.Text = "&Edit"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(592, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 4)
        Me.Label1.TabIndex = 23
        '
        'FormQueueAttachments
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(752, 454)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.Label_QueueID)
        Me.Controls.Add(Me.PictureBoxAttachmentThumbnail)
        Me.Controls.Add(Me.btnUpload)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.ListViewAttachments)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormQueueAttachments"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Send Attachments"
        Me.ResumeLayout(False)

    End Sub

End Class
