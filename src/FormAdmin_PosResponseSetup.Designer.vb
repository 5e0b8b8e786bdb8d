Option Strict On
Option Explicit On 

Partial Class FormAdmin_PosResponseSetup
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents btnEditTranslation As System.Windows.Forms.Button
    Friend WithEvents ComboBoxCenter As System.Windows.Forms.ComboBox
    Friend WithEvents LabelCenter_IR As System.Windows.Forms.Label
    Friend WithEvents ListViewTranslation As System.Windows.Forms.ListView
    Friend WithEvents ListViewAccounts As System.Windows.Forms.ListView
    Friend WithEvents btnEditAccount As System.Windows.Forms.Button
    Private components As System.ComponentModel.IContainer
    ' NOTE: Required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ComboBoxCenter = New System.Windows.Forms.ComboBox
        Me.LabelCenter_IR = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.ListViewTranslation = New System.Windows.Forms.ListView
        Me.btnEditTranslation = New System.Windows.Forms.Button
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.ListViewAccounts = New System.Windows.Forms.ListView
        Me.btnEditAccount = New System.Windows.Forms.Button
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.ComboBoxCenter)
        Me.Panel1.Controls.Add(Me.LabelCenter_IR)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(658, 40)
        Me.Panel1.TabIndex = 0
        '
        'ComboBoxCenter
        '
        Me.ComboBoxCenter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCenter.Location = New System.Drawing.Point(72, 8)
        Me.ComboBoxCenter.MaxDropDownItems = 24
        Me.ComboBoxCenter.Name = "ComboBoxCenter"
        Me.ComboBoxCenter.Size = New System.Drawing.Size(312, 21)
        Me.ComboBoxCenter.TabIndex = 1
        '
        'LabelCenter_IR
        '
        Me.LabelCenter_IR.Location = New System.Drawing.Point(16, 8)
        Me.LabelCenter_IR.Name = "LabelCenter_IR"
        Me.LabelCenter_IR.Size = New System.Drawing.Size(48, 21)
        Me.LabelCenter_IR.TabIndex = 0
        Me.LabelCenter_IR.Text = "Center"
        Me.LabelCenter_IR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 40)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(8, 4)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(658, 424)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ListViewTranslation)
        Me.TabPage1.Controls.Add(Me.btnEditTranslation)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(650, 398)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Translation Table"
        '
        'ListViewTranslation
        '
        Me.ListViewTranslation.FullRowSelect = True
        Me.ListViewTranslation.GridLines = True
        Me.ListViewTranslation.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewTranslation.HideSelection = False
        Me.ListViewTranslation.Location = New System.Drawing.Point(8, 10)
        Me.ListViewTranslation.MultiSelect = False
        Me.ListViewTranslation.Name = "ListViewTranslation"
        Me.ListViewTranslation.Size = New System.Drawing.Size(560, 376)
        Me.ListViewTranslation.TabIndex = 0
        Me.ListViewTranslation.View = System.Windows.Forms.View.Details
        '
        'btnEditTranslation
        '
        Me.btnEditTranslation.Location = New System.Drawing.Point(576, 10)
        Me.btnEditTranslation.Name = "btnEditTranslation"
        Me.btnEditTranslation.Size = New System.Drawing.Size(64, 24)
        Me.btnEditTranslation.TabIndex = 1
        Me.btnEditTranslation.Text = "&Edit"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ListViewAccounts)
        Me.TabPage2.Controls.Add(Me.btnEditAccount)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(650, 398)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Accounts"
        '
        'ListViewAccounts
        '
        Me.ListViewAccounts.FullRowSelect = True
        Me.ListViewAccounts.GridLines = True
        Me.ListViewAccounts.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewAccounts.HideSelection = False
        Me.ListViewAccounts.Location = New System.Drawing.Point(8, 10)
        Me.ListViewAccounts.MultiSelect = False
        Me.ListViewAccounts.Name = "ListViewAccounts"
        Me.ListViewAccounts.Size = New System.Drawing.Size(560, 376)
        Me.ListViewAccounts.TabIndex = 0
        Me.ListViewAccounts.View = System.Windows.Forms.View.Details
        '
        'btnEditAccount
        '
        Me.btnEditAccount.Location = New System.Drawing.Point(576, 10)
        Me.btnEditAccount.Name = "btnEditAccount"
        Me.btnEditAccount.Size = New System.Drawing.Size(64, 24)
        Me.btnEditAccount.TabIndex = 2
        Me.btnEditAccount.Text = "&Edit"
        '
        'FormAdmin_PosResponseSetup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(658, 464)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAdmin_PosResponseSetup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "+Response Setup"
        Me.Panel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
