Partial Class FormPostOfflineResponseProcess
    Inherits FormPostResponseProcess

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'FormPostOfflineResponseProcess
        '
        Me.Name = "FormPostOfflineResponseProcess"
        Me.Text = "Posting Offline Response(s) ..."
        Me.ResumeLayout(False)

    End Sub

End Class
