Imports System.IO
Imports System.Drawing.Printing

Public Class FormViewMessage

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public m_AppData As AppData = Nothing
    Public m_MESSAGE As CMessages = Nothing
    Private m_StringReader As StringReader

    Private Sub FormViewMessage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' m_MESSAGE must be set before the form is shown.
        Me.Text = String.Format("Message Received {0}", m_MESSAGE.m_received.ToString("ddd, MM/dd/yyyy HH:mm"))
        Me.Label_Message.Text = m_MESSAGE.m_subject
        Me.txtMessageBody.Text = m_MESSAGE.m_email_body
        Me.txtMessageHead.Text = m_MESSAGE.m_email_head

        'Printing Control
        Me.PrintDialog1.Document = Me.PrintDocument1
        Me.PrintDocument1.PrintController = New StandardPrintController()
    End Sub

    Private Sub FormViewMessage_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' 27 is Escape. KeyPreview lets the form see it even while a text box has focus.
        If (Asc(e.KeyChar) = 27) Then Me.Close()
    End Sub

    Private Function GET_PRINT_TEXT() As String
        Return Me.m_MESSAGE.m_email_body
    End Function

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' The reader is built fresh for each print so the first page starts at the top of the
        ' body. PrintPage keeps reading from this one reader across pages.
        m_StringReader = New StringReader(GET_PRINT_TEXT)
        If Me.PrintDialog1.ShowDialog() = DialogResult.OK Then
            Me.PrintDocument1.DocumentName = Me.m_MESSAGE.m_subject.Replace("/", "-").Replace("\", "-")
            Try
                Me.PrintDocument1.Print()
            Catch ex As Exception
                MessageBox.Show(Me, "Unable to print the message." & Environment.NewLine & ex.Message, "Print", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
        m_StringReader = Nothing
    End Sub

    'The following is the code for the print page event
    'In this code the event fires until there are no more lines to print
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        CMUtility.ScalePrintTextForMono(sender, e)
        Dim nLinesCount As Integer = 0
        Dim fLineLeft As Single = e.MarginBounds.Left
        Dim fLineTop As Single = 0.0
        Dim fLinesPerPage As Single = 0.0
        Dim strLine As String = Nothing

        Dim Printfont As New System.Drawing.Font("Courier New", 10, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Dim PrintBrush As New System.Drawing.SolidBrush(System.Drawing.Color.Black)

        'This calculates the number of lines in one page

        fLineTop = e.MarginBounds.Top
        ' The count may be fractional. For example, a margin height of 900 with a font height of
        ' 15 gives 60 lines.
        fLinesPerPage = (e.MarginBounds.Height / Printfont.GetHeight(e.Graphics))

        ' Each page starts as if more follow. Only running out of text ends the job, so a body
        ' that exactly fills a page still ends only on the next, empty page.
        e.HasMorePages = True

        'This would read an individual line of text from the string reader 
        'until the individual line of text is empty 

        Do While nLinesCount < fLinesPerPage
            strLine = Me.m_StringReader.ReadLine()
            If strLine Is Nothing Then
                e.HasMorePages = False
                Me.m_StringReader.Close()
                Exit Do
            End If

            'Calculate the next line position based on the 
            'height of the font according to the printer
            fLineTop = e.MarginBounds.Top + (nLinesCount * Printfont.GetHeight(e.Graphics))

            'Draw the next line
            e.Graphics.DrawString(strLine, Printfont, PrintBrush, fLineLeft, fLineTop, New StringFormat())
            nLinesCount += 1
        Loop

        Printfont.Dispose()
        PrintBrush.Dispose()

    End Sub

End Class
