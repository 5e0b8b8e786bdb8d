''' <summary>
''' Holds one ticket response for offline storage in a Jet table named Responses and builds the SQL
''' to create that table and insert a row. The two-row constructor starts a new record: ids, ticket,
''' revision and member code come through CTickets and CTicket_Responses, both dates are set to now,
''' the post time to 1 January 1980, and the rest to empty, zero or False. The one-row constructor
''' reads a stored row back by the column names SQL_CREATE_TABLE defines, so these must change
''' together. SQL_INSERT writes values as literals and doubles single quotes.
''' </summary>
<Serializable()> _
Public Class COfflineResponse
    ''''' Required Member variables
    Public m_nTID As Integer
    Public m_Ticket_Responses_id As Integer

    Public m_szTicket As String
    Public m_szRevision As String
    Public m_szMemberCode As String
    Public m_szResponseCode As String
    Public m_dtDateLocated As DateTime
    Public m_szLocator As String
    Public m_szWorkDone As String
    Public m_szContacted As String
    Public m_szRemarks As String
    Public m_szNote As String
    Public m_szWorkDoneType As String
    Public m_nWorkDoneFeet As Integer
    Public m_nWorkDoneCount As Integer
    Public m_dtResponseDate As DateTime
    Public m_bPOSTED As Boolean
    Public m_dtPOST_TIME As DateTime
    Public m_szPOST_TS_Stage As String
    Public m_szPOST_TR_Stage As String

    Public Sub New(ByRef DR_Ticket As DataRow, _
                   ByRef DR_Response As DataRow)
        Dim Tkt As New CTickets(DR_Ticket)
        Dim Resp As New CTicket_Responses(DR_Response)
        m_nTID = Tkt.m_tid
        m_Ticket_Responses_id = Resp.m_id
        m_szTicket = Tkt.m_ticket
        m_szRevision = Tkt.m_revision

        m_szMemberCode = Resp.m_member_code
        m_szResponseCode = String.Empty
        m_dtDateLocated = DateTime.Now
        m_szLocator = String.Empty
        m_szWorkDone = String.Empty
        m_szContacted = String.Empty
        m_szRemarks = String.Empty
        m_szNote = String.Empty
        m_szWorkDoneType = String.Empty
        m_nWorkDoneFeet = 0
        m_nWorkDoneCount = 0
        m_dtResponseDate = DateTime.Now
        m_bPOSTED = False
        m_dtPOST_TIME = New DateTime(1980, 1, 1, 0, 0, 0)
        m_szPOST_TS_Stage = String.Empty
        m_szPOST_TR_Stage = String.Empty
    End Sub

    Public Sub New(ByRef DR_MDB As DataRow)
        m_nTID = CInt(DR_MDB("tid"))
        m_Ticket_Responses_id = CInt(DR_MDB("resp_id"))
        m_szTicket = CStr(DR_MDB("ticket"))
        m_szRevision = CStr(DR_MDB("revision"))

        m_szMemberCode = CStr(DR_MDB("member_code"))
        m_szResponseCode = CStr(DR_MDB("resp_code"))
        m_dtDateLocated = CDate(DR_MDB("date_located"))
        m_szLocator = CStr(DR_MDB("locator_assign"))
        m_szWorkDone = CStr(DR_MDB("work_done"))
        m_szContacted = CStr(DR_MDB("contacted"))
        m_szRemarks = CStr(DR_MDB("remarks"))
        m_szNote = CStr(DR_MDB("note"))
        m_szWorkDoneType = CStr(DR_MDB("work_done_type"))
        m_nWorkDoneFeet = CInt(DR_MDB("work_done_feet"))
        m_nWorkDoneCount = CInt(DR_MDB("work_done_count"))
        m_dtResponseDate = CDate(DR_MDB("response_date"))
        m_bPOSTED = CBool(DR_MDB("posted"))
        m_dtPOST_TIME = CDate(DR_MDB("posted_date"))
        m_szPOST_TS_Stage = CStr(DR_MDB("stage_ts"))
        m_szPOST_TR_Stage = CStr(DR_MDB("stage_tr"))
    End Sub

    Public Shared Function SQL_CREATE_TABLE() As String
        Dim sb As New System.Text.StringBuilder(1024)
        sb.Length = 0
        sb.Append("CREATE TABLE [Responses] (")
        sb.Append(" [tid] INT")                          ' $TICKETS.tid
        sb.Append(", [resp_id] INT")                     ' $TICKET_RESPONSES.id
        sb.Append(", [ticket] TEXT(20)")                 ' $TICKETS.ticket  
        sb.Append(", [revision] TEXT(3)")                ' $TICKETS.revision  

        sb.Append(", [member_code] TEXT(16)")            ' response.member_code
        sb.Append(", [resp_code] TEXT(16)")
        sb.Append(", [date_located] DATETIME")
        sb.Append(", [locator_assign] TEXT(20)")
        sb.Append(", [work_done] TEXT(80)")
        sb.Append(", [contacted] TEXT(40)")
        sb.Append(", [remarks] TEXT(255)")
        sb.Append(", [note] MEMO")
        sb.Append(", [work_done_type] TEXT(24)")
        sb.Append(", [work_done_feet] INT")
        sb.Append(", [work_done_count] INT")
        sb.Append(", [response_date] DATETIME")          ' the date the responder developed this

        sb.Append(", [posted] YESNO")                    ' Was Posted upline
        sb.Append(", [posted_date] DATETIME")
        sb.Append(", [stage_ts] TEXT(2)")                ' Stage during TICKET_SEND TMS XML transaction
        sb.Append(", [stage_tr] TEXT(2)")                ' Stage during TICKET_RESPONSE TMS XML transaction
        sb.Append(" )")
        Return sb.ToString()
    End Function

    Public Function SQL_INSERT() As String
        Dim sb As New System.Text.StringBuilder(1024)
        sb.Length = 0

        ' Insert into the Responses table
        sb.Append("INSERT INTO [Responses] ( [tid], [resp_id], [ticket], [revision], [member_code], ")
        sb.Append(" [resp_code], [date_located], [locator_assign], [work_done], [contacted], [remarks], [note], ")
        sb.Append(" [work_done_type], [work_done_feet], [work_done_count], [response_date], ")
        sb.Append(" [posted], [posted_date], [stage_ts], [stage_tr] )")
        sb.Append(" VALUES ( ")
        sb.AppendFormat("{0}", m_nTID)
        sb.AppendFormat(", {0}", m_Ticket_Responses_id)
        sb.AppendFormat(", '{0}'", m_szTicket.Replace("'", "''"))
        sb.AppendFormat(", '{0}'", m_szRevision.Replace("'", "''"))

        sb.AppendFormat(", '{0}'", m_szMemberCode.Replace("'", "''"))
        sb.AppendFormat(", '{0}'", m_szResponseCode.Replace("'", "''"))
        ' Jet reads a #date# literal as month/day/year under any culture. For example,
        ' 5 March 2024 3:45:30 PM is written #03/05/2024 15:45:30#.
        sb.AppendFormat(", #{0}#", m_dtDateLocated.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
        sb.AppendFormat(", '{0}'", m_szLocator.Replace("'", "''"))
        sb.AppendFormat(", '{0}'", m_szWorkDone.Replace("'", "''"))
        sb.AppendFormat(", '{0}'", m_szContacted.Replace("'", "''"))
        sb.AppendFormat(", '{0}'", m_szRemarks.Replace("'", "''"))
        sb.AppendFormat(", '{0}'", m_szNote.Replace("'", "''"))
        sb.AppendFormat(", '{0}'", m_szWorkDoneType.Replace("'", "''"))
        sb.AppendFormat(", {0}", m_nWorkDoneFeet)
        sb.AppendFormat(", {0}", m_nWorkDoneCount)
        sb.AppendFormat(", #{0}#", m_dtResponseDate.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))

        sb.AppendFormat(", {0}", m_bPOSTED.ToString())
        sb.AppendFormat(", #{0}#", m_dtPOST_TIME.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
        sb.AppendFormat(", '{0}'", Replace(m_szPOST_TS_Stage, "'", "''"))
        sb.AppendFormat(", '{0}'", Replace(m_szPOST_TR_Stage, "'", "''"))
        sb.Append(" )")

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Combine the m_szTicket and m_szRevision member variables into the ticket-revision format.
    ''' </summary>
    Public ReadOnly Property TicketNumber() As String
        Get
            Return String.Format("{0}-{1}", m_szTicket, m_szRevision)
        End Get
    End Property

    Public ReadOnly Property MemberCode() As String
        Get
            Return m_szMemberCode
        End Get
    End Property

    Public ReadOnly Property TID() As Integer
        Get
            Return m_nTID
        End Get
    End Property

    Public ReadOnly Property Response_ID() As Integer
        Get
            Return m_Ticket_Responses_id
        End Get
    End Property

End Class 'COfflineResponse
