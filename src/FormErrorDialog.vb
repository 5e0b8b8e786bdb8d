''' <summary>
''' Shows the last error text held in the AppData the caller supplies, or a fallback message when
''' none was given, and lets the user copy that text to the clipboard.
''' </summary>
Public Class FormErrorDialog

    Public m_AppData As AppData = Nothing

    Private Sub FormErrorDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If m_AppData Is Nothing Then
            TextBox1.Text = "No error information available."
        Else
            TextBox1.Text = m_AppData.m_szLastError
        End If
        ' With the selection cleared, the text does not appear highlighted when the dialog opens.
        TextBox1.SelectionStart = 0
        TextBox1.SelectionLength = 0

    End Sub

    Private Sub btnCopyToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyToClipboard.Click

        Try
            System.Windows.Forms.Clipboard.SetDataObject(TextBox1.Text)
            MsgBox("Diagnostic Text has been copied to Clipboard", MsgBoxStyle.Information)

        Catch ExceptionInst As Exception
            ' A clipboard failure is reported with the exception's message instead of being passed
            ' on to the caller.
            MsgBox("Failed to Set Text to Clipboard:" + vbCrLf + vbCrLf + ExceptionInst.Message)

        End Try

    End Sub
End Class
