Partial Class FormViewMessage
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents TabPage_Message As System.Windows.Forms.TabPage
    Friend WithEvents txtMessageBody As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage_EmailHead As System.Windows.Forms.TabPage
    Friend WithEvents txtMessageHead As System.Windows.Forms.TextBox
    Friend WithEvents Label_Message As System.Windows.Forms.Label
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Private components As System.ComponentModel.IContainer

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
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.Label_Message = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage_Message = New System.Windows.Forms.TabPage()
        Me.txtMessageBody = New System.Windows.Forms.TextBox()
        Me.TabPage_EmailHead = New System.Windows.Forms.TabPage()
        Me.txtMessageHead = New System.Windows.Forms.TextBox()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage_Message.SuspendLayout()
        Me.TabPage_EmailHead.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.btnPrint)
        Me.Panel1.Controls.Add(Me.Label_Message)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(752, 40)
        Me.Panel1.TabIndex = 2
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.BackColor = System.Drawing.SystemColors.Control
        Me.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPrint.Location = New System.Drawing.Point(680, 8)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(64, 24)
        Me.btnPrint.TabIndex = 4
        Me.btnPrint.Text = "&Print"
        '
        'Label_Message
        '
        Me.Label_Message.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Message.Location = New System.Drawing.Point(8, 8)
        Me.Label_Message.Name = "Label_Message"
        Me.Label_Message.Size = New System.Drawing.Size(600, 24)
        Me.Label_Message.TabIndex = 3
        Me.Label_Message.Text = "<Message Subject>"
        Me.Label_Message.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TabControl1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 40)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(752, 446)
        Me.Panel2.TabIndex = 3
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage_Message)
        Me.TabControl1.Controls.Add(Me.TabPage_EmailHead)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(752, 446)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage_Message
        '
        Me.TabPage_Message.Controls.Add(Me.txtMessageBody)
        Me.TabPage_Message.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_Message.Name = "TabPage_Message"
        Me.TabPage_Message.Size = New System.Drawing.Size(744, 420)
        Me.TabPage_Message.TabIndex = 0
        Me.TabPage_Message.Text = "Message"
        '
        'txtMessageBody
        '
        Me.txtMessageBody.BackColor = System.Drawing.Color.White
        Me.txtMessageBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMessageBody.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMessageBody.HideSelection = False
        Me.txtMessageBody.Location = New System.Drawing.Point(0, 0)
        Me.txtMessageBody.Multiline = True
        Me.txtMessageBody.Name = "txtMessageBody"
        Me.txtMessageBody.ReadOnly = True
        Me.txtMessageBody.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtMessageBody.Size = New System.Drawing.Size(744, 420)
        Me.txtMessageBody.TabIndex = 0
        Me.txtMessageBody.Text = ""
        Me.txtMessageBody.WordWrap = False
        '
        'TabPage_EmailHead
        '
        Me.TabPage_EmailHead.Controls.Add(Me.txtMessageHead)
        Me.TabPage_EmailHead.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_EmailHead.Name = "TabPage_EmailHead"
        Me.TabPage_EmailHead.Size = New System.Drawing.Size(496, 270)
        Me.TabPage_EmailHead.TabIndex = 1
        Me.TabPage_EmailHead.Text = "E-Mail Headers"
        Me.TabPage_EmailHead.Visible = False
        '
        'txtMessageHead
        '
        Me.txtMessageHead.BackColor = System.Drawing.Color.White
        Me.txtMessageHead.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtMessageHead.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMessageHead.HideSelection = False
        Me.txtMessageHead.Location = New System.Drawing.Point(0, 0)
        Me.txtMessageHead.Multiline = True
        Me.txtMessageHead.Name = "txtMessageHead"
        Me.txtMessageHead.ReadOnly = True
        Me.txtMessageHead.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtMessageHead.Size = New System.Drawing.Size(496, 270)
        Me.txtMessageHead.TabIndex = 1
        Me.txtMessageHead.Text = ""
        Me.txtMessageHead.WordWrap = False
        '
        'PrintDocument1
        '
        '
        'FormViewMessage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(752, 486)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(760, 520)
        Me.Name = "FormViewMessage"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Message: XXXXXXXX"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage_Message.ResumeLayout(False)
        Me.TabPage_EmailHead.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
