Partial Public Class FormQueueAttachmentsUpload
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Friend WithEvents ProgressBar_Queue As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBar_File As System.Windows.Forms.ProgressBar
    Friend WithEvents Label_Queue As System.Windows.Forms.Label
    Friend WithEvents Label_File As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Timer_FormClose As System.Windows.Forms.Timer
    Friend WithEvents Label_XMIT_Speed As System.Windows.Forms.Label
    Friend WithEvents Label_XMIT_Bytes As System.Windows.Forms.Label
    Friend WithEvents ListViewLog As System.Windows.Forms.ListView
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label_Queue = New System.Windows.Forms.Label
        Me.ProgressBar_Queue = New System.Windows.Forms.ProgressBar
        Me.ProgressBar_File = New System.Windows.Forms.ProgressBar
        Me.Label_File = New System.Windows.Forms.Label
        Me.Label_XMIT_Speed = New System.Windows.Forms.Label
        Me.Timer_FormClose = New System.Windows.Forms.Timer(Me.components)
        Me.Label_XMIT_Bytes = New System.Windows.Forms.Label
        Me.ListViewLog = New System.Windows.Forms.ListView
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(176, 232)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "&Cancel"
        '
        'Label_Queue
        '
        Me.Label_Queue.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label_Queue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Queue.Location = New System.Drawing.Point(0, 0)
        Me.Label_Queue.Name = "Label_Queue"
        Me.Label_Queue.Size = New System.Drawing.Size(440, 32)
        Me.Label_Queue.TabIndex = 1
        Me.Label_Queue.Text = "Posting Attachment 1 of 1"
        Me.Label_Queue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressBar_Queue
        '
        Me.ProgressBar_Queue.Location = New System.Drawing.Point(24, 32)
        Me.ProgressBar_Queue.Name = "ProgressBar_Queue"
        Me.ProgressBar_Queue.Size = New System.Drawing.Size(392, 16)
        Me.ProgressBar_Queue.TabIndex = 2
        '
        'ProgressBar_File
        '
        Me.ProgressBar_File.Location = New System.Drawing.Point(24, 208)
        Me.ProgressBar_File.Name = "ProgressBar_File"
        Me.ProgressBar_File.Size = New System.Drawing.Size(392, 16)
        Me.ProgressBar_File.TabIndex = 3
        '
        'Label_File
        '
        Me.Label_File.Location = New System.Drawing.Point(24, 176)
        Me.Label_File.Name = "Label_File"
        Me.Label_File.Size = New System.Drawing.Size(392, 23)
        Me.Label_File.TabIndex = 4
        Me.Label_File.Text = "<Filename>"
        Me.Label_File.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label_XMIT_Speed
        '
        Me.Label_XMIT_Speed.Location = New System.Drawing.Point(272, 232)
        Me.Label_XMIT_Speed.Name = "Label_XMIT_Speed"
        Me.Label_XMIT_Speed.Size = New System.Drawing.Size(144, 24)
        Me.Label_XMIT_Speed.TabIndex = 5
        Me.Label_XMIT_Speed.Text = "0.0k/sec"
        Me.Label_XMIT_Speed.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Timer_FormClose
        '
        '
        'Label_XMIT_Bytes
        '
        Me.Label_XMIT_Bytes.Location = New System.Drawing.Point(24, 232)
        Me.Label_XMIT_Bytes.Name = "Label_XMIT_Bytes"
        Me.Label_XMIT_Bytes.Size = New System.Drawing.Size(144, 24)
        Me.Label_XMIT_Bytes.TabIndex = 6
        Me.Label_XMIT_Bytes.Text = "0 bytes sent"
        '
        'ListViewLog
        '
        Me.ListViewLog.FullRowSelect = True
        Me.ListViewLog.GridLines = True
        Me.ListViewLog.Location = New System.Drawing.Point(24, 56)
        Me.ListViewLog.Name = "ListViewLog"
        Me.ListViewLog.Size = New System.Drawing.Size(392, 112)
        Me.ListViewLog.TabIndex = 7
        Me.ListViewLog.View = System.Windows.Forms.View.Details
        '
        'FormQueueAttachmentsUpload
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(440, 264)
        Me.ControlBox = False
        Me.Controls.Add(Me.ListViewLog)
        Me.Controls.Add(Me.Label_XMIT_Bytes)
        Me.Controls.Add(Me.Label_XMIT_Speed)
        Me.Controls.Add(Me.Label_File)
        Me.Controls.Add(Me.ProgressBar_File)
        Me.Controls.Add(Me.ProgressBar_Queue)
        Me.Controls.Add(Me.Label_Queue)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormQueueAttachmentsUpload"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Posting Attachment(s)"
        Me.ResumeLayout(False)

    End Sub

End Class
