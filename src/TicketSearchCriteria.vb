' Holds the filters and result columns for a ticket search and turns them into one SQL SELECT
' statement. The constructor calls Clear to set defaults and choose the starting columns; callers
' then set the public fields, and GetSQL reads them all. GetSQL joins the responses and grids
' tables only when a selected column or filter needs them, prefixes table names with an archive
' database when m_bArchiveSearch is set, and adds one AND condition per non-empty filter. Text
' values are embedded as literals with single quotes doubled, and GetSQL also compacts the four
' grid fields in place.
Imports System.Text
Public Class TicketSearchCriteria
    ''' <summary>
    ''' Used only when m_bArchiveSearch is True; the constructor stores the name but leaves the flag
    ''' False.
    ''' </summary>
    Public m_szArchiveDBNAME As String = String.Empty
    Public m_bArchiveSearch As Boolean = False
    ''' <summary>
    ''' Every generated query is restricted to this customer id.
    ''' </summary>
    Public m_nCID As Integer

    'specifiers
    Public m_bReceivedDate As Boolean
    ''' <summary>
    ''' A Date of Nothing is Date.MinValue; Clear replaces all these ranges with real dates.
    ''' </summary>
    Public m_dtReceivedDate_From As Date = Nothing
    Public m_dtReceivedDate_To As Date = Nothing

    Public m_bWorkDate As Boolean
    Public m_dtWorkDate_From As Date = Nothing
    Public m_dtWorkDate_To As Date = Nothing

    Public m_bUpdated As Boolean
    Public m_dtUpdated_From As Date = Nothing
    Public m_dtUpdated_To As Date = Nothing
    Public m_szUpdated_By As String

    Public m_nCenterID As Integer
    Public m_szTicket As String
    Public m_szTicketType As String
    Public m_szTicketPriority As String
    Public m_szMember As String

    Public m_szGrids1 As String, m_szGrids2 As String
    Public m_szGrids3 As String, m_szGrids4 As String
    Public m_szLocator As String, m_szResponseCode As String
    Public m_szCounty As String
    Public m_szPlace As String, m_szStreet As String, m_szSubdivision As String
    Public m_szCompany As String, m_szCaller As String, m_szCallerPhone As String
    Public m_szDoneFor As String, m_szWorkType As String, m_szLocation As String

    ''' <summary>
    ''' The result columns chosen for the search, as CTM_Ticket_Columns objects; ContainsColumn
    ''' checks membership with ArrayList.Contains, which uses Equals.
    ''' </summary>
    Public m_COLUMNS As New ArrayList(48)

    Public Sub New(ByVal nCID As Integer, ByRef TicketColumns As ArrayList, ByRef DefaultColumnNames As ArrayList, ByVal szArchiveDBNAME As String)
        Me.m_nCID = nCID
        Me.m_szArchiveDBNAME = szArchiveDBNAME
        Me.Clear(TicketColumns, DefaultColumnNames)
    End Sub

    Public Function ContainsResponsesColumn() As Boolean
        Dim tCol As CTM_Ticket_Columns

        For Each tCol In m_COLUMNS
            ' A description starting with "[Response]" marks a column from the responses table,
            ' which makes GetSQL select TR.* and join that table.
            If tCol.m_col_description.StartsWith("[Response]") Then
                Return True
            End If
        Next
        Return False
    End Function


    Public Function ContainsColumn(ByRef TCOL As CTM_Ticket_Columns) As Boolean
        Return m_COLUMNS.Contains(TCOL)
    End Function

    ''' <summary>
    ''' Resets every filter to its default: received date on for the last 31 days, work date off,
    ''' updated off with both ends at now, and all text filters empty. Columns are rebuilt only when
    ''' TicketColumns is not Nothing; otherwise m_COLUMNS is left as it was.
    ''' </summary>
    Public Sub Clear(ByRef TicketColumns As ArrayList, ByRef DefaultColumnNames As ArrayList)
        Dim dtNOW As Date = Now
        Dim tc As CTM_Ticket_Columns

        m_bReceivedDate = True
        ' For example, a current time of 1 May 10:00 gives 31 March 10:00; GetSQL keeps only the
        ' year, month and day of each bound.
        m_dtReceivedDate_From = dtNOW.Subtract(New TimeSpan(31, 0, 0, 0))
        m_dtReceivedDate_To = dtNOW

        m_bWorkDate = False
        m_dtWorkDate_From = dtNOW.Subtract(New TimeSpan(31, 0, 0, 0))
        m_dtWorkDate_To = dtNOW

        m_bUpdated = False
        m_dtUpdated_From = dtNOW
        m_dtUpdated_To = dtNOW
        m_szUpdated_By = ""

        m_nCenterID = 0
        m_szTicket = ""
        m_szTicketType = ""
        m_szTicketPriority = ""
        m_szMember = ""

        m_szGrids1 = "" : m_szGrids2 = ""
        m_szGrids3 = "" : m_szGrids4 = ""
        m_szLocator = "" : m_szResponseCode = ""
        m_szCounty = ""
        m_szPlace = "" : m_szStreet = "" : m_szSubdivision = ""
        m_szCompany = "" : m_szCaller = "" : m_szCallerPhone = ""
        m_szDoneFor = "" : m_szWorkType = "" : m_szLocation = ""

        If TicketColumns IsNot Nothing Then
            m_COLUMNS.Clear()
            For Each tc In TicketColumns
                ' DefaultColumnNames must not be Nothing whenever TicketColumns is given. A
                ' non-empty list selects columns by ColumnName; an empty list falls back to each
                ' column's IsDefault flag.
                If DefaultColumnNames.Count > 0 Then
                    If DefaultColumnNames.Contains(tc.ColumnName) Then
                        m_COLUMNS.Add(tc)
                    End If
                Else
                    If tc.IsDefault Then
                        m_COLUMNS.Add(tc)
                    End If
                End If
            Next
        End If

    End Sub

    Public Function HaveGrids() As Boolean
        ' Relies on the grid fields being non-null, which Clear guarantees by setting them to
        ' empty strings.
        If m_szGrids1.Length > 0 Then Return True
        If m_szGrids2.Length > 0 Then Return True
        If m_szGrids3.Length > 0 Then Return True
        If m_szGrids4.Length > 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Moves the non-empty grid values to the front in their original order. For example, Grids1
    ''' "", Grids2 "12A", Grids3 "" and Grids4 "13B" become Grids1 "12A", Grids2 "13B", Grids3 ""
    ''' and Grids4 "".
    ''' </summary>
    Public Sub FixGrids1234()
        Dim grids As New ArrayList(4)
        If m_szGrids1.Length > 0 Then grids.Add(m_szGrids1)
        If m_szGrids2.Length > 0 Then grids.Add(m_szGrids2)
        If m_szGrids3.Length > 0 Then grids.Add(m_szGrids3)
        If m_szGrids4.Length > 0 Then grids.Add(m_szGrids4)

        m_szGrids1 = ""
        m_szGrids2 = ""
        m_szGrids3 = ""
        m_szGrids4 = ""

        If grids.Count >= 1 Then m_szGrids1 = grids(0)
        If grids.Count >= 2 Then m_szGrids2 = grids(1)
        If grids.Count >= 3 Then m_szGrids3 = grids(2)
        If grids.Count >= 4 Then m_szGrids4 = grids(3)
    End Sub


    ''' <summary>
    ''' nTicketNumberLength is the full ticket number length; it decides below whether the ticket
    ''' filter is an exact or a partial match.
    ''' </summary>
    Public Function GetSQL(ByVal nTicketNumberLength As Integer) As String
        Dim b As New StringBuilder(2048)
        Dim bFirst As Boolean = True
        Dim szWJ As String = "%"
        Dim bNeedResponses As Boolean = False
        Dim bNeedGrids As Boolean = False
        Dim szArchiveData As String = String.Empty

        ' For example, an archive name of ArchiveDB gives table names like ArchiveDB..[Tickets], a
        ' three-part name with the schema left to the default.
        If m_bArchiveSearch Then szArchiveData = m_szArchiveDBNAME & ".."

        ' Has to run before the grid conditions are built, because they assume any second grid
        ' only appears when the first is set.
        Me.FixGrids1234()

        If Me.HaveGrids Then
            bNeedGrids = True
        End If

        If Not Me.ContainsResponsesColumn Then
            b.Append("SELECT T.* ")
        Else
            b.Append("SELECT T.*, TR.* ")
        End If

        'set where I am from
        b.AppendFormat(" FROM {0}[Tickets] T WITH (NOLOCK)", szArchiveData)

        Dim bAnd As Boolean = False

        ' Tables are listed comma-separated, with their join conditions added in the WHERE clause
        ' below. Each ticket row is repeated for every response row that passes the filters.
        If Me.ContainsResponsesColumn Or m_szLocator.Length > 0 Or
            m_szMember.Length > 0 Or m_szResponseCode.Length > 0 Or
            m_bUpdated Or m_szUpdated_By.Length > 0 Then

            bNeedResponses = True

            b.AppendFormat(", {0}[Ticket_Responses] TR WITH (NOLOCK)", szArchiveData)
        End If

        If bNeedGrids Then
            ' The table hint names index IU_Ticket_Grids, so that index has to exist in whichever
            ' database is searched, archive included.
            b.AppendFormat(", {0}[Ticket_Grids] TG WITH (NOLOCK INDEX(IU_Ticket_Grids))", szArchiveData)
        End If


        ' The customer condition always comes first, so every later condition can begin with AND.
        b.AppendFormat(" WHERE T.[cid] = {0}", m_nCID)

        If bNeedResponses Then
            b.Append(" AND T.[tid] = TR.[tid] AND T.[cid] = TR.[cid]")
        End If

        If bNeedGrids Then
            b.Append(" AND T.[tid] = TG.[tid] AND T.[cid] = TG.[cid]")
        End If

        If m_nCenterID > 0 Then b.AppendFormat(" AND T.[center_id] = {0}", m_nCenterID)

        If m_bReceivedDate Then
            ' Bounds cover whole days whatever the time of day: the From date starts at
            ' 00:00:00.000 and the To date ends at 23:59:59.998 on the same date.
            b.AppendFormat(" AND T.[received] >= '{0:D4}-{1:D2}-{2:D2} 00:00:00.000'", m_dtReceivedDate_From.Year, m_dtReceivedDate_From.Month, m_dtReceivedDate_From.Day)
            b.AppendFormat(" AND T.[received] <= '{0:D4}-{1:D2}-{2:D2} 23:59:59.998'", m_dtReceivedDate_To.Year, m_dtReceivedDate_To.Month, m_dtReceivedDate_To.Day)
        End If

        If m_bWorkDate Then
            b.AppendFormat(" AND T.[work_date] >= '{0:D4}-{1:D2}-{2:D2} 00:00:00.000'", m_dtWorkDate_From.Year, m_dtWorkDate_From.Month, m_dtWorkDate_From.Day)
            b.AppendFormat(" AND T.[work_date] <= '{0:D4}-{1:D2}-{2:D2} 23:59:59.998'", m_dtWorkDate_To.Year, m_dtWorkDate_To.Month, m_dtWorkDate_To.Day)
        End If

        If m_bUpdated Then
            b.AppendFormat(" AND TR.[updated] >= '{0:D4}-{1:D2}-{2:D2} 00:00:00.000'", m_dtUpdated_From.Year, m_dtUpdated_From.Month, m_dtUpdated_From.Day)
            b.AppendFormat(" AND TR.[updated] <= '{0:D4}-{1:D2}-{2:D2} 23:59:59.998'", m_dtUpdated_To.Year, m_dtUpdated_To.Month, m_dtUpdated_To.Day)
        End If

        If m_szUpdated_By.Length > 0 Then b.AppendFormat(" AND TR.[updated_by] = '{0}'", m_szUpdated_By.Replace("'", "''"))

        ' After expansion, a value shorter than the full length becomes a contains match such as
        ' LIKE '%123%', while a full-length value must match exactly. Any % and * are stripped, so
        ' only the wildcards added here take effect.
        Dim szTicketCleaned As String = HelperFunc.ExpandTicketNumber(m_szTicket, nTicketNumberLength)

        If szTicketCleaned.Length > 0 Then
            If szTicketCleaned.Length < nTicketNumberLength Then
                b.AppendFormat(" AND T.[ticket] LIKE '{0}{1}{0}'", szWJ, szTicketCleaned.Replace("%", "").Replace("*", "").Replace("'", "''"))
            Else
                b.AppendFormat(" AND T.[ticket] = '{0}'", szTicketCleaned.Replace("%", "").Replace("*", "").Replace("'", "''"))
            End If
        End If

        If m_szTicketType.Length > 0 Then b.AppendFormat(" AND T.[type] = '{0}'", m_szTicketType.Replace("'", "''"))

        If m_szTicketPriority.Length > 0 Then b.AppendFormat(" AND T.[priority] = '{0}'", m_szTicketPriority.Replace("'", "''"))

        If m_szMember.Length > 0 Then b.AppendFormat(" AND TR.[member_code] = '{0}'", m_szMember.Replace("'", "''"))

        If m_szLocator.Length > 0 Then
            Dim szL As String
            ' Keeps only the text before the first colon, so "ABC:Some Name" filters on "ABC". A
            ' colon at position 0 is not treated as a separator, and the whole value is used.
            If m_szLocator.IndexOf(":") > 0 Then
                szL = m_szLocator.Substring(0, m_szLocator.IndexOf(":"))
            Else
                szL = m_szLocator
            End If
            b.AppendFormat(" AND TR.[locator] = '{0}'", szL.Replace("'", "''"))
        End If

        If m_szResponseCode.Length > 0 Then
            Dim szRC As String
            If m_szResponseCode.IndexOf(":") > 0 Then
                szRC = m_szResponseCode.Substring(0, m_szResponseCode.IndexOf(":"))
            Else
                szRC = m_szResponseCode
            End If

            b.AppendFormat(" AND TR.[response_code] = '{0}'", szRC.Replace("'", "''"))
        End If

        ' Grid filters are prefix matches. A single grid gives one condition; several are ORed in
        ' one group, for example AND ( (TG.[grid] LIKE '12A%') OR (TG.[grid] LIKE '13B%')).
        If m_szGrids1.Length > 0 Then
            If m_szGrids2.Length = 0 Then
                If m_szGrids1.Length > 0 Then b.AppendFormat(" AND TG.[grid] LIKE '{1}{0}'", szWJ, m_szGrids1.Replace("'", "''"))
            Else
                b.Append(" AND (")
                b.AppendFormat(" (TG.[grid] LIKE '{1}{0}')", szWJ, m_szGrids1.Replace("'", "''"))
                b.AppendFormat(" OR (TG.[grid] LIKE '{1}{0}')", szWJ, m_szGrids2.Replace("'", "''"))
                If m_szGrids3.Length > 0 Then b.AppendFormat(" OR (TG.[grid] LIKE '{1}{0}')", szWJ, m_szGrids3.Replace("'", "''"))
                If m_szGrids4.Length > 0 Then b.AppendFormat(" OR (TG.[grid] LIKE '{1}{0}')", szWJ, m_szGrids4.Replace("'", "''"))
                b.Append(") ")
            End If
        End If

        ' A value starting with a comma adds no filter; otherwise only the text before the first
        ' comma is used, so "Harris,TX" filters on "Harris".
        If m_szCounty.Length > 0 And Not m_szCounty.StartsWith(",") Then

            Dim szCounty As String
            If m_szCounty.IndexOf(",") >= 0 Then
                szCounty = m_szCounty.Substring(0, m_szCounty.IndexOf(","))
            Else
                szCounty = m_szCounty
            End If

            b.AppendFormat(" AND T.[county] = '{0}'", szCounty.Replace("'", "''"))
        End If


        ' The remaining text filters are contains matches, wrapping the value as '%value%'.
        If m_szPlace.Length > 0 Then b.AppendFormat(" AND T.[place] LIKE '{0}{1}{0}'", szWJ, m_szPlace.Replace("'", "''"))

        If m_szSubdivision.Length > 0 Then b.AppendFormat(" AND T.[subdivision] LIKE '{0}{1}{0}'", szWJ, m_szSubdivision.Replace("'", "''"))
        If m_szStreet.Length > 0 Then b.AppendFormat(" AND T.[street] LIKE '{0}{1}{0}'", szWJ, m_szStreet.Replace("'", "''"))
        If m_szCompany.Length > 0 Then b.AppendFormat(" AND T.[company] LIKE '{0}{1}{0}'", szWJ, m_szCompany.Replace("'", "''"))
        If m_szCaller.Length > 0 Then b.AppendFormat(" AND T.[caller] LIKE '{0}{1}{0}'", szWJ, m_szCaller.Replace("'", "''"))
        If m_szCallerPhone.Length > 0 Then b.AppendFormat(" AND T.[caller_phone] LIKE '{0}{1}{0}'", szWJ, m_szCallerPhone.Replace("'", "''"))
        If m_szDoneFor.Length > 0 Then b.AppendFormat(" AND T.[donefor] LIKE '{0}{1}{0}'", szWJ, m_szDoneFor.Replace("'", "''"))
        If m_szWorkType.Length > 0 Then b.AppendFormat(" AND T.[work_type] LIKE '{0}{1}{0}'", szWJ, m_szWorkType.Replace("'", "''"))
        If m_szLocation.Length > 0 Then b.AppendFormat(" AND T.[location] LIKE '{0}{1}{0}'", szWJ, m_szLocation.Replace("'", "''"))


        Return b.ToString

    End Function

End Class
