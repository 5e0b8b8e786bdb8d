Partial Public Class FormViewEODAudit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel_TOP As System.Windows.Forms.Panel
    Friend WithEvents Panel_BOTTOM As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageEODAudit As System.Windows.Forms.TabPage
    Friend WithEvents TabPageEODMessage As System.Windows.Forms.TabPage
    Friend WithEvents Label_EOD_Audit_Summary As System.Windows.Forms.Label
    Friend WithEvents txtEODAudit_Report As System.Windows.Forms.TextBox
    Friend WithEvents txtEODAudit_Message As System.Windows.Forms.TextBox
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel_TOP = New System.Windows.Forms.Panel
        Me.Label_EOD_Audit_Summary = New System.Windows.Forms.Label
        Me.Panel_BOTTOM = New System.Windows.Forms.Panel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPageEODAudit = New System.Windows.Forms.TabPage
        Me.txtEODAudit_Report = New System.Windows.Forms.TextBox
        Me.TabPageEODMessage = New System.Windows.Forms.TabPage
        Me.txtEODAudit_Message = New System.Windows.Forms.TextBox
        Me.btnPrint = New System.Windows.Forms.Button
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.Panel_TOP.SuspendLayout()
        Me.Panel_BOTTOM.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPageEODAudit.SuspendLayout()
        Me.TabPageEODMessage.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_TOP
        '
        Me.Panel_TOP.BackColor = System.Drawing.Color.White
        Me.Panel_TOP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_TOP.Controls.Add(Me.btnPrint)
        Me.Panel_TOP.Controls.Add(Me.Label_EOD_Audit_Summary)
        Me.Panel_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_TOP.Name = "Panel_TOP"
        Me.Panel_TOP.Size = New System.Drawing.Size(752, 40)
        Me.Panel_TOP.TabIndex = 0
        '
        'Label_EOD_Audit_Summary
        '
        Me.Label_EOD_Audit_Summary.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_EOD_Audit_Summary.Location = New System.Drawing.Point(8, 8)
        Me.Label_EOD_Audit_Summary.Name = "Label_EOD_Audit_Summary"
        Me.Label_EOD_Audit_Summary.Size = New System.Drawing.Size(600, 24)
        Me.Label_EOD_Audit_Summary.TabIndex = 0
        Me.Label_EOD_Audit_Summary.Text = "<EOD Audit Summary>"
        Me.Label_EOD_Audit_Summary.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel_BOTTOM
        '
        Me.Panel_BOTTOM.Controls.Add(Me.TabControl1)
        Me.Panel_BOTTOM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_BOTTOM.Location = New System.Drawing.Point(0, 40)
        Me.Panel_BOTTOM.Name = "Panel_BOTTOM"
        Me.Panel_BOTTOM.Size = New System.Drawing.Size(752, 446)
        Me.Panel_BOTTOM.TabIndex = 1
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageEODAudit)
        Me.TabControl1.Controls.Add(Me.TabPageEODMessage)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(752, 446)
        Me.TabControl1.TabIndex = 0
        '
        'TabPageEODAudit
        '
        Me.TabPageEODAudit.Controls.Add(Me.txtEODAudit_Report)
        Me.TabPageEODAudit.Location = New System.Drawing.Point(4, 22)
        Me.TabPageEODAudit.Name = "TabPageEODAudit"
        Me.TabPageEODAudit.Size = New System.Drawing.Size(744, 420)
        Me.TabPageEODAudit.TabIndex = 0
        Me.TabPageEODAudit.Text = "EOD Audit"
        '
        'txtEODAudit_Report
        '
        Me.txtEODAudit_Report.BackColor = System.Drawing.Color.White
        Me.txtEODAudit_Report.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEODAudit_Report.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEODAudit_Report.Location = New System.Drawing.Point(0, 0)
        Me.txtEODAudit_Report.Multiline = True
        Me.txtEODAudit_Report.Name = "txtEODAudit_Report"
        Me.txtEODAudit_Report.ReadOnly = True
        Me.txtEODAudit_Report.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtEODAudit_Report.Size = New System.Drawing.Size(744, 420)
        Me.txtEODAudit_Report.TabIndex = 0
        Me.txtEODAudit_Report.Text = ""
        Me.txtEODAudit_Report.WordWrap = False
        '
        'TabPageEODMessage
        '
        Me.TabPageEODMessage.Controls.Add(Me.txtEODAudit_Message)
        Me.TabPageEODMessage.Location = New System.Drawing.Point(4, 22)
        Me.TabPageEODMessage.Name = "TabPageEODMessage"
        Me.TabPageEODMessage.Size = New System.Drawing.Size(744, 420)
        Me.TabPageEODMessage.TabIndex = 1
        Me.TabPageEODMessage.Text = "EOD Message"
        '
        'txtEODAudit_Message
        '
        Me.txtEODAudit_Message.BackColor = System.Drawing.Color.White
        Me.txtEODAudit_Message.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEODAudit_Message.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEODAudit_Message.Location = New System.Drawing.Point(0, 0)
        Me.txtEODAudit_Message.Multiline = True
        Me.txtEODAudit_Message.Name = "txtEODAudit_Message"
        Me.txtEODAudit_Message.ReadOnly = True
        Me.txtEODAudit_Message.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtEODAudit_Message.Size = New System.Drawing.Size(744, 420)
        Me.txtEODAudit_Message.TabIndex = 1
        Me.txtEODAudit_Message.Text = ""
        Me.txtEODAudit_Message.WordWrap = False
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.BackColor = System.Drawing.SystemColors.Control
        Me.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPrint.Location = New System.Drawing.Point(680, 7)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(64, 24)
        Me.btnPrint.TabIndex = 2
        Me.btnPrint.Text = "&Print"
        '
        'FormViewEODAudit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(752, 486)
        Me.Controls.Add(Me.Panel_BOTTOM)
        Me.Controls.Add(Me.Panel_TOP)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(760, 520)
        Me.Name = "FormViewEODAudit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "EOD Audit"
        Me.Panel_TOP.ResumeLayout(False)
        Me.Panel_BOTTOM.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageEODAudit.ResumeLayout(False)
        Me.TabPageEODMessage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
