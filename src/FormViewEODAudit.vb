' Shows an audit record in a form and lets the user print its report text. The caller must assign
' m_EOD_Audit before the form loads, because the Load handler copies its subject, summary, report
' and message into the window. Printing builds a StringReader over the report, which is field
' state shared between the click handler and the PrintPage handler, and the PrintPage handler
' drains it one page at a time.
Option Strict Off
Option Explicit On 

Imports PowerTMS
Imports PowerTMS.Singleton


Partial Public Class FormViewEODAudit
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public m_AppData As AppData = Nothing
    Public m_EOD_Audit As CEOD_Audit = Nothing


    Private Sub FormViewEODAudit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = m_EOD_Audit.m_subject
        Me.Label_EOD_Audit_Summary.Text = m_EOD_Audit.m_eod_audit_summary
        Me.txtEODAudit_Report.Text = m_EOD_Audit.m_eod_audit
        Me.txtEODAudit_Message.Text = m_EOD_Audit.m_message

        Me.PrintDialog1.Document = Me.PrintDocument1
        ' StandardPrintController sends pages to the printer without showing the default
        ' printing-progress dialog.
        Me.PrintDocument1.PrintController = New System.Drawing.Printing.StandardPrintController
    End Sub

    Private Sub FormViewEODAudit_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Asc turns the typed character into its code, which is then compared with the value of
        ' Keys.Escape.
        Select Case Asc(e.KeyChar)
            'Allow user to exit the form if they press the Esc key
            Case Keys.Escape
                Me.Close()
                Exit Sub
        End Select
    End Sub

    Private Function GET_PRINT_TEXT() As String
        Dim str As New System.Text.StringBuilder(4096)

        str.Append(m_EOD_Audit.m_eod_audit)
        Return str.ToString
    End Function


    Private m_StringReader As IO.StringReader
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        ' The reader must exist before Print is called, because the PrintPage handler reads from
        ' it; it is cleared afterwards whether or not the dialog was accepted.
        m_StringReader = New IO.StringReader(GET_PRINT_TEXT)

        If (Me.PrintDialog1.ShowDialog = DialogResult.OK) Then
            'Set the name of the printed object.
            PrintDocument1.DocumentName = m_EOD_Audit.m_subject.Replace("/", "-").Replace("\", "-")
            ' tell the user when printing fails
            Try
                PrintDocument1.Print()
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(Me, "The audit report could not be printed completely." & vbCrLf & ex.Message, Me.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            End Try
        End If

        m_StringReader = Nothing
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        CMUtility.ScalePrintTextForMono(sender, e)

        Dim linesPerPage As Single = 0
        Dim count As Integer = 0
        Dim leftMargin As Single = e.MarginBounds.Left
        Dim topMargin As Single = e.MarginBounds.Top
        Dim line As String = Nothing

        ' Calculate the number of lines per page.
        Dim printFont As New Font("Courier New", 10, FontStyle.Regular, GraphicsUnit.Point)
        Dim brush As New SolidBrush(Drawing.Color.Black)
        Dim ypos As Single = 0

        linesPerPage = e.MarginBounds.Height / printFont.GetHeight(e.Graphics)

        ' The page handler is raised again while this stays True; it becomes False only when
        ' ReadLine returns Nothing.
        e.HasMorePages = True


        While (count < linesPerPage)
            line = m_StringReader.ReadLine
            If line Is Nothing Then
                e.HasMorePages = False
                m_StringReader.Close()
                Exit While
            End If
            ' With a top margin of 100 and a line height of 15, the third line (count 2) is drawn
            ' at 130.
            ypos = topMargin + (count * printFont.GetHeight(e.Graphics))
            e.Graphics.DrawString(line, printFont, brush, leftMargin, ypos, New StringFormat)
            count += 1
        End While


        printFont.Dispose()
        brush.Dispose()
    End Sub


End Class
