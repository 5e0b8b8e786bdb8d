Partial Class FormCopyClipboard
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents RadioButtonExcel As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonText As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxColumnHeaders As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSelectionOnly As System.Windows.Forms.CheckBox
    Friend WithEvents Label_STA As System.Windows.Forms.Label
    Friend WithEvents RadioButtonCSV As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxSaveToFile As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents TextBoxFilename As System.Windows.Forms.TextBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.RadioButtonExcel = New System.Windows.Forms.RadioButton
        Me.RadioButtonText = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.CheckBoxColumnHeaders = New System.Windows.Forms.CheckBox
        Me.CheckBoxSelectionOnly = New System.Windows.Forms.CheckBox
        Me.Label_STA = New System.Windows.Forms.Label
        Me.RadioButtonCSV = New System.Windows.Forms.RadioButton
        Me.TextBoxFilename = New System.Windows.Forms.TextBox
        Me.CheckBoxSaveToFile = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(384, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(384, 32)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "&Cancel"
        '
        'RadioButtonExcel
        '
        Me.RadioButtonExcel.Location = New System.Drawing.Point(24, 80)
        Me.RadioButtonExcel.Name = "RadioButtonExcel"
        Me.RadioButtonExcel.Size = New System.Drawing.Size(296, 16)
        Me.RadioButtonExcel.TabIndex = 2
        Me.RadioButtonExcel.Text = "Compatible with Pasting into Excel Spreadsheet"
        '
        'RadioButtonText
        '
        Me.RadioButtonText.Checked = True
        Me.RadioButtonText.Location = New System.Drawing.Point(24, 32)
        Me.RadioButtonText.Name = "RadioButtonText"
        Me.RadioButtonText.Size = New System.Drawing.Size(296, 16)
        Me.RadioButtonText.TabIndex = 0
        Me.RadioButtonText.TabStop = True
        Me.RadioButtonText.Text = "Plain Text"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 24)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Text Format"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CheckBoxColumnHeaders
        '
        Me.CheckBoxColumnHeaders.Checked = True
        Me.CheckBoxColumnHeaders.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxColumnHeaders.Location = New System.Drawing.Point(24, 136)
        Me.CheckBoxColumnHeaders.Name = "CheckBoxColumnHeaders"
        Me.CheckBoxColumnHeaders.Size = New System.Drawing.Size(296, 16)
        Me.CheckBoxColumnHeaders.TabIndex = 3
        Me.CheckBoxColumnHeaders.Text = "Include Column Headers"
        '
        'CheckBoxSelectionOnly
        '
        Me.CheckBoxSelectionOnly.Location = New System.Drawing.Point(24, 160)
        Me.CheckBoxSelectionOnly.Name = "CheckBoxSelectionOnly"
        Me.CheckBoxSelectionOnly.Size = New System.Drawing.Size(296, 16)
        Me.CheckBoxSelectionOnly.TabIndex = 4
        Me.CheckBoxSelectionOnly.Text = "Copy Selected Item(s) Only"
        '
        'Label_STA
        '
        Me.Label_STA.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_STA.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.Label_STA.Location = New System.Drawing.Point(416, 64)
        Me.Label_STA.Name = "Label_STA"
        Me.Label_STA.Size = New System.Drawing.Size(48, 16)
        Me.Label_STA.TabIndex = 8
        Me.Label_STA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RadioButtonCSV
        '
        Me.RadioButtonCSV.Location = New System.Drawing.Point(24, 56)
        Me.RadioButtonCSV.Name = "RadioButtonCSV"
        Me.RadioButtonCSV.Size = New System.Drawing.Size(296, 16)
        Me.RadioButtonCSV.TabIndex = 1
        Me.RadioButtonCSV.Text = "CSV (Comma Separated Values)"
        '
        'TextBoxFilename
        '
        Me.TextBoxFilename.Location = New System.Drawing.Point(40, 208)
        Me.TextBoxFilename.Name = "TextBoxFilename"
        Me.TextBoxFilename.Size = New System.Drawing.Size(328, 20)
        Me.TextBoxFilename.TabIndex = 9
        Me.TextBoxFilename.Text = ""
        '
        'CheckBoxSaveToFile
        '
        Me.CheckBoxSaveToFile.Location = New System.Drawing.Point(24, 184)
        Me.CheckBoxSaveToFile.Name = "CheckBoxSaveToFile"
        Me.CheckBoxSaveToFile.Size = New System.Drawing.Size(304, 16)
        Me.CheckBoxSaveToFile.TabIndex = 10
        Me.CheckBoxSaveToFile.Text = "Save to File"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 106)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 16)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Options"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(384, 208)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(80, 24)
        Me.btnBrowse.TabIndex = 12
        Me.btnBrowse.Text = "&Browse"
        '
        'FormCopyClipboard
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(474, 240)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CheckBoxSaveToFile)
        Me.Controls.Add(Me.TextBoxFilename)
        Me.Controls.Add(Me.RadioButtonCSV)
        Me.Controls.Add(Me.Label_STA)
        Me.Controls.Add(Me.CheckBoxSelectionOnly)
        Me.Controls.Add(Me.CheckBoxColumnHeaders)
        Me.Controls.Add(Me.RadioButtonText)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.RadioButtonExcel)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCopyClipboard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Save / Copy to Clipboard"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
