Imports System.Drawing.Printing
Imports System.Linq
Imports System.Reflection

' Printing. Pages are counted on a PrintDocument under a preview controller, put
' in place of the one the class prints to. Under Mono page settings need an installed printer even
' for a preview, so tests/run starts the stand-in printer.
Public Class PrintTests
    Implements IClassFixture(Of LanletraServerFixture)

    Private Const NonPublic As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
    Private ReadOnly m_Server As LanletraServerFixture

    Public Sub New(ByVal server As LanletraServerFixture)
        m_Server = server
    End Sub

    Private Shared Sub SetMember(ByVal owner As Object, ByVal name As String, ByVal value As Object)
        Dim f As FieldInfo = owner.GetType().GetField(name, NonPublic)
        If f IsNot Nothing Then f.SetValue(owner, value) Else owner.GetType().GetProperty(name, NonPublic).SetValue(owner, value)
    End Sub

    Private Shared Function Preview(ByVal owner As Object) As PrintDocument
        Dim doc As New PrintDocument With {.PrintController = New PreviewPrintController}
        SetMember(owner, "m_PrintDocument", doc)
        Return doc
    End Function

    Private Shared Function PageCount(ByVal doc As PrintDocument) As Integer
        Return CType(doc.PrintController, PreviewPrintController).GetPreviewPageInfo().Length
    End Function

    Private Shared Function Body(ByVal nLines As Integer) As String
        Return String.Join(vbCrLf, Enumerable.Range(1, nLines).Select(Function(i) "line " & i))
    End Function

    Private Shared Function Table(ByVal ds As DataSet, ByVal ParamArray columns() As String) As DataTable
        Dim dt As DataTable = ds.Tables.Add()
        For Each c As String In columns : dt.Columns.Add(c) : Next
        Return dt
    End Function

    ' FormPrintTicketsThread fills each page with as many lines as its margins hold, and a body that
    ' ends on a page's last line leaves no empty page behind; the next ticket starts afresh.
    <Fact>
    Public Sub SelectedTicketsPrintTheirBodiesPageByPage()
        Dim job As New FormPrintTicketsThread
        Dim doc As PrintDocument = Preview(job)
        Dim nLinesPerPage As Integer = 0
        AddHandler doc.PrintPage, Sub(s, e)
                                      Using f As New Font("Courier New", 10, FontStyle.Regular, GraphicsUnit.Point)
                                          nLinesPerPage = CInt(Math.Ceiling(e.MarginBounds.Height / f.GetHeight(e.Graphics)))
                                      End Using
                                  End Sub
        Dim tickets As DataTable = Table(New DataSet, "center", "ticket", "revision")
        Dim pages = Function(text As String) As Integer
                        Dim ds As New DataSet
                        Table(ds, "ticket_body").Rows.Add(text)
                        Table(ds, "tid") : Table(ds, "member_code")
                        Assert.True(CBool(job.GetType().GetMethod("PRINT_TICKET", NonPublic).Invoke(job, New Object() {tickets.Rows.Add("FRNC", "A1", "000"), ds, ""})))
                        Return PageCount(doc)
                    End Function

        Assert.Equal(1, pages("one line"))
        Assert.True(nLinesPerPage > 1)
        Assert.Equal(2, pages(Body(2 * nLinesPerPage)))
        Assert.Equal(3, pages(Body(2 * nLinesPerPage + 1)))
        Assert.Equal(1, pages(Body(nLinesPerPage)))
    End Sub

    ' CAutoPrintThread takes its margins from the user's options, keeps four header rows on every page
    ' and at least 15 rows a page however large the margins.
    <Fact>
    Public Sub QueuedTicketPagesKeepHeaderAndMarginsFromOptions()
        Dim app As New AppData
        app.USER_OPTION_SET(UserOptionEnum.AUTO_PRINT_AL_MARGIN_LEFT, "1")
        app.USER_OPTION_SET(UserOptionEnum.AUTO_PRINT_AL_MARGIN_RIGHT, "1")
        app.USER_OPTION_SET(UserOptionEnum.AUTO_PRINT_AL_MARGIN_TOP, "12")
        app.USER_OPTION_SET(UserOptionEnum.AUTO_PRINT_AL_MARGIN_BOTTOM, "12")
        Dim job As New CAutoPrintThread
        Dim doc As PrintDocument = Preview(job)
        ' 6 inches high less 2 x 2.75 inches of margin: room for 3 rows, so the floor of 15 applies
        doc.DefaultPageSettings.PaperSize = New PaperSize("Card", 400, 600)
        Dim margins As Margins = Nothing
        AddHandler doc.PrintPage, Sub(s, e) margins = e.PageSettings.Margins
        SetMember(job, "m_PARAM", New CAutoPrintThreadParam(app))
        SetMember(job, "m_PrintFont", New Font("Courier New", 10, FontStyle.Regular, GraphicsUnit.Point))
        SetMember(job, "m_PrintHeaderFont", New Font("Courier New", 10, FontStyle.Bold, GraphicsUnit.Point))
        SetMember(job, "m_PrintBrush", New SolidBrush(Color.Black))
        SetMember(job, "m_BlackPen", New Pen(Color.Black))
        SetMember(job, "m_StringFormat", New StringFormat)
        SetMember(job, "m_TEMP_PQE", New CPrintQueueEntry With {.m_tid = 2, .m_loc_account = "locator1"})
        Dim pages = Function(nLines As Integer) As Integer
                        Dim ds As New DataSet
                        Table(ds, "ticket", "revision", "state", "county", "place", "address", "street").Rows.Add("A1", "000", "CO", "PINE", "TOWN", "1", "MAIN ST")
                        Table(ds, "ticket_body").Rows.Add(Body(nLines))
                        Table(ds, "posted")
                        Table(ds, "stage").Rows.Add("AL")
                        Table(ds, "member_code") : Table(ds, "ticket_note")
                        SetMember(job, "m_TEMP_TPD", New CAutoPrintTicketData(ds))
                        doc.Print()
                        Return PageCount(doc)
                    End Function

        Assert.Equal(2, pages(22))
        Assert.Equal(3, pages(23))
        Assert.Equal(1, pages(1))
        Assert.Equal(New Margins(0, 0, 275, 275), margins)
    End Sub

    ' The auto-print thread prints the user's queued tickets on the printer chosen in My Options and
    ' marks each entry printed on the server; while that printer isn't installed the entry stays queued.
    <Fact>
    Public Sub AutoPrintMarksTheQueueEntryPrinted()
        Dim A As AppData = m_Server.Login("operator", "Oper#2", AppData.UserType.Operator)
        Dim queued = Function() As Integer
                         Dim szError As String = ""
                         Return A.LANLETRA_GetDataSet(String.Format("EXEC WTM_GET_UserPrintQueue {0},'operator'", A.CID), False, szError).Tables(0).Rows.Count
                     End Function
        Dim waitFor = Sub(done As Func(Of Boolean))
                          Dim until As DateTime = DateTime.Now.AddSeconds(60)
                          While Not done() : Assert.True(DateTime.Now < until) : Threading.Thread.Sleep(250) : End While
                      End Sub
        Assert.Equal(1, queued())
        A.USER_OPTION_SET(UserOptionEnum.AUTO_PRINT_AL, "1")
        A.USER_OPTION_SET(UserOptionEnum.AUTO_PRINT_AL_PRINTER, "No Such Printer")
        Dim param As New CAutoPrintThreadParam(A) With {.m_bCheckQueue = True}
        Dim nIdle As Integer = 0
        Dim job As New CAutoPrintThread
        AddHandler job.PrintThread_STATUS, Sub(bIdle, szStatus, szTooltip) If bIdle Then Threading.Interlocked.Increment(nIdle)
        job.Start(param)
        Try
            waitFor(Function() nIdle >= 2) ' idle again after its first pass
            Assert.Equal(1, queued())

            A.USER_OPTION_SET(UserOptionEnum.AUTO_PRINT_AL_PRINTER, New PrinterSettings().PrinterName)
            param.m_bCheckQueue = True
            waitFor(Function() queued() = 0)
        Finally
            param.m_bSTOP = True
        End Try
    End Sub

End Class
