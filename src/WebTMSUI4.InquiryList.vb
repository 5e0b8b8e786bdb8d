' Rebuilds the IR list view from the first table of the ticket dataset. It saves the current
' selection and column order, and rebuilds the columns only when the configured column list has
' changed. It then walks each ticket row with its STATUS and RESPONSES child rows, filters by
' stage, center and member code, and builds one item per ticket with highlight colors. It can also
' record emergency ticket ids in m_EMER_TID. The selection save must come before Items.Clear, and
' the restore must run after sorting and EndUpdate, so that it acts on the finished list.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Management
Imports System.IO.Ports
Imports Microsoft.Win32

Partial Public Class WebTMSUI4
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region


#Region "IR List"

    ''' <summary>
    ''' When bCheckEMER is True, the IR emergency counter is reset and every listed ticket whose
    ''' priority is in the user's alert priority list is recorded again.
    ''' </summary>
    Private Sub RefreshUI_IR(ByVal bCheckEMER As Boolean)
        ' Nothing is rebuilt during initial startup or for locator users, so the list keeps
        ' whatever it showed before.
        If m_bInitialStartup Then
            Return
        End If
        If m_AppData.m_UserType = AppData.UserType.Locator Then
            Return
        End If

        ' szEmerPriorities stays Nothing unless bCheckEMER is set; the AndAlso check further down
        ' never searches it in that case. The pipe-separated option "A|B" splits into {"A","B"}.
        Dim szEmerPriorities() As String = Nothing
        If bCheckEMER Then
            m_EMER_TID.ResetCount_IR()
            szEmerPriorities = m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_EMER_TICKET_PRIORITY).Split("|".ToCharArray())
        End If

        Dim bInclude As Boolean
        Dim bHighlightDue As Boolean
        Dim bHighlightEmer As Boolean
        Dim bHighlightMeet As Boolean
        Dim bHighlightRush As Boolean
        Dim bHighlightShrt As Boolean
        Dim clrDue As Color
        Dim clrEmer As Color
        Dim clrMeet As Color
        Dim clrRush As Color
        Dim clrShrt As Color
        Dim drResponse As DataRow
        Dim drResponses() As DataRow
        Dim drStatus() As DataRow
        Dim dr As DataRow
        Dim dtDueLimit As DateTime
        Dim dt As DataTable
        Dim dtLast As DateTime
        Dim iDueHours As Integer
        Dim lvi As ListViewItem = Nothing
        Dim iCenterID As Integer
        Dim szCol As String
        Dim szColumns() As String
        Dim szColumnsOption As String
        Dim szMemberCode As String
        Dim szColumnOrder As String
        Dim szLast As String
        Dim szStage As String
        Dim col As CTM_Ticket_Columns = Nothing

        ' Each row of this table must have child relations named "STATUS" and "RESPONSES", because
        ' GetChildRows is called with those names.
        dt = m_AppData.m_DS_TicketData.Tables(0)
        drStatus = Nothing
        drResponses = Nothing
        iCenterID = 0
        szMemberCode = Nothing

        ' The details list is emptied and disabled here, and this method does not re-enable it.
        ListView_IR_DETAILS.Items.Clear()
        ListView_IR_DETAILS.Enabled = False

        ' Repainting is suspended from here until EndUpdate, so adding items, sorting and resizing
        ' appear as one update.
        ListView_IR.BeginUpdate()

        Dim szOrder() As String
        Dim idx As Integer
        Dim iOrder() As Integer
        Dim iTID As Integer
        Dim dtDue As DateTime

        ' The selection is captured before the items are cleared, so it can be restored after the
        ' new items exist.
        HELPER_IRAL_SELECTION_SAVE(ListView_IR)
        ListView_IR.Items.Clear()

        ' The on-screen column order is stored in COLUMNS_IR_ORDER before any rebuild, so a user's
        ' drag-reordering survives a plain refresh.
        szColumnOrder = CMUtility.GetListViewColumnOrderString(ListView_IR, True)
        m_AppData.USER_OPTION_SET(UserOptionEnum.COLUMNS_IR_ORDER, szColumnOrder)

        szColumnsOption = m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMNS_IR)
        szColumns = szColumnsOption.Split(",".ToCharArray())

        ' Entry 0 of each combo box means no filter: iCenterID stays 0 and szMemberCode stays
        ' Nothing.
        If ComboBoxCenter_IR.SelectedIndex > 0 Then
            iCenterID = CType(ComboBoxCenter_IR.SelectedItem, CCustomer_Centers).m_center_id
        End If
        If ComboBoxMemberCode_IR.SelectedIndex > 0 Then
            szMemberCode = CType(ComboBoxMemberCode_IR.SelectedItem, CCustomer_MemberCodes).m_member_code
        End If

        ' Columns are rebuilt only when the configured column string differs from the one last
        ' applied. A rebuild clears the saved order, because old display indexes may not match the
        ' new columns.
        If String.Compare(szColumnsOption, m_szColumns_IR_Current) <> 0 Then
            m_szColumns_IR_Current = szColumnsOption
            szColumnOrder = ""
            m_AppData.USER_OPTION_SET(UserOptionEnum.COLUMNS_IR_ORDER, szColumnOrder)

            ListView_IR.Columns.Clear()
            ' Column ids are comma-separated. Empty entries, such as the trailing one in "3,5,",
            ' are skipped, and ids with no column definition add no header. An "M1" column is
            ' always labeled "IR".
            For Each szCol In szColumns
                If szCol.Length > 0 Then
                    col = m_AppData.GET_TICKET_COLUMN(Integer.Parse(szCol))
                    If Not col Is Nothing Then
                        If col.m_col_type = "M1" Then
                            ListView_IR.Columns.Add("IR", 80, HorizontalAlignment.Left)
                        Else
                            ListView_IR.Columns.Add(col.m_col_label, 80, HorizontalAlignment.Left)
                        End If
                    End If
                End If
            Next

            If szColumnOrder.Length > 0 Then
                szOrder = szColumnOrder.Split(",".ToCharArray())
                If szOrder.Length = ListView_IR.Columns.Count Then
                    ReDim iOrder(ListView_IR.Columns.Count)
                    For idx = 0 To szOrder.Length - 1
                        iOrder(idx) = Integer.Parse(szOrder(idx))
                    Next
                    Win32API.ListView_SetColumnOrderArray(ListView_IR, iOrder)
                Else
                    MsgBox("IR Column Order Size Invalid")
                End If
            End If
        End If

        ' A highlight flag is on only when its option is exactly "1". Colors are stored as ARGB
        ' integers, so "-65536" (0xFFFF0000) gives opaque red. Integer.Parse throws if an option
        ' is not numeric.
        bHighlightEmer = (m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_EMER) = "1")
        bHighlightRush = (m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_RUSH) = "1")
        bHighlightShrt = (m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_SHRT) = "1")
        bHighlightDue = (m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE) = "1")
        bHighlightMeet = (m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_MEET) = "1")

        clrEmer = Color.FromArgb(Integer.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_EMER_COLOR)))
        clrRush = Color.FromArgb(Integer.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_RUSH_COLOR)))
        clrShrt = Color.FromArgb(Integer.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_SHRT_COLOR)))
        clrDue = Color.FromArgb(Integer.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE_COLOR)))
        clrMeet = Color.FromArgb(Integer.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_MEET_COLOR)))

        ' The due hours are parsed even when due highlighting is off, so the option must always be
        ' numeric. With 4 hours at 10:00 the limit is 14:00, and any ticket due at or before
        ' 14:00, including overdue ones, gets the due color.
        iDueHours = Integer.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE_HOURS))
        If bHighlightDue Then
            dtDueLimit = Now.AddHours(iDueHours)
        End If

        drResponse = Nothing
        For Each dr In dt.Rows
            drStatus = dr.GetChildRows("STATUS")
            drResponses = dr.GetChildRows("RESPONSES")

            ' A row is considered only when it has exactly one status row, and stages CT and AL
            ' are always left out.
            If drStatus.Length = 1 Then
                szStage = CStr(drStatus(0)("stage"))
                If szStage <> "CT" And szStage <> "AL" Then
                    bInclude = True

                    If iCenterID > 0 And CInt(dr("center_id")) <> iCenterID Then
                        bInclude = False
                    End If

                    ' With a member code selected, a ticket stays only if one of its responses is
                    ' at stage IR for that exact member code.
                    If bInclude And Not szMemberCode Is Nothing Then
                        bInclude = False
                        For Each drResponse In drResponses
                            If CStr(drResponse("stage")) = "IR" And CStr(drResponse("member_code")) = szMemberCode Then
                                bInclude = True
                                Exit For
                            End If
                        Next
                    End If

                    If bInclude Then
                        ' Only tickets at stage IR or PA become items; other tickets that pass the
                        ' filters add nothing.
                        If szStage = "IR" Or szStage = "PA" Then
                            lvi = Nothing
                            ' One cell is added per configured column, in the same order as the
                            ' headers. lvi starts as Nothing and is replaced by whatever the
                            ' helper returns for each cell. T1 joins ticket and revision, so
                            ' ticket 123 revision 2 shows "123-2". Unknown types show "<Error>",
                            ' so later cells stay under the right headers.
                            For Each szCol In szColumns
                                If szCol.Length > 0 Then
                                    col = m_AppData.GET_TICKET_COLUMN(Integer.Parse(szCol))
                                    If Not col Is Nothing Then
                                        Select Case col.m_col_type
                                            Case "T1"
                                                lvi = HELPER_ListView_IRAL_InsertColumn(ListView_IR, lvi, String.Format("{0}-{1}", dr("ticket"), dr("revision")), False)
                                            Case "M1"
                                                lvi = HELPER_ListView_IRAL_InsertColumn(ListView_IR, lvi, GET_RESPONSE_MEMBERS_LIST(drResponses, "IR"), False)
                                            Case "B"
                                                lvi = HELPER_ListView_IRAL_InsertColumn(ListView_IR, lvi, CStr(IIf(CBool(dr(col.m_col_field)), "Y", "N")), False)
                                            Case "S"
                                                lvi = HELPER_ListView_IRAL_InsertColumn(ListView_IR, lvi, CStr(dr(col.m_col_field)), False)
                                            Case "DL"
                                                lvi = HELPER_ListView_IRAL_InsertColumn(ListView_IR, lvi, CDate(dr(col.m_col_field)).ToString("yyyy/MM/dd HH:mm"), False)
                                            Case "DS"
                                                lvi = HELPER_ListView_IRAL_InsertColumn(ListView_IR, lvi, CDate(dr(col.m_col_field)).ToString("yyyy/MM/dd"), False)
                                            Case "I"
                                                lvi = HELPER_ListView_IRAL_InsertColumn(ListView_IR, lvi, CInt(dr(col.m_col_field)).ToString(), False)
                                            Case "PR"
                                                ' Printed and viewed cells come from the single
                                                ' status row and show the time followed by "by" and
                                                ' the user. A null time shows "-".
                                                If Not IsDBNull(drStatus(0)("printed_last")) Then
                                                    dtLast = CDate(drStatus(0)("printed_last"))
                                                    szLast = String.Format("{0} by {1}", dtLast.ToString("yyyy-MM-dd HH:mm"), drStatus(0)("printed_last_by"))
                                                    lvi = HELPER_ListView_IRAL_InsertColumn(ListView_IR, lvi, szLast, False)
                                                Else
                                                    lvi = HELPER_ListView_IRAL_InsertColumn(ListView_IR, lvi, "-", False)
                                                End If
                                            Case "VW"
                                                If Not IsDBNull(drStatus(0)("viewed_last")) Then
                                                    dtLast = CDate(drStatus(0)("viewed_last"))
                                                    szLast = String.Format("{0} by {1}", dtLast.ToString("yyyy-MM-dd HH:mm"), drStatus(0)("viewed_last_by"))
                                                    lvi = HELPER_ListView_IRAL_InsertColumn(ListView_IR, lvi, szLast, False)
                                                Else
                                                    lvi = HELPER_ListView_IRAL_InsertColumn(ListView_IR, lvi, "-", False)
                                                End If
                                            Case Else
                                                lvi = HELPER_ListView_IRAL_InsertColumn(ListView_IR, lvi, "<Error>", False)
                                        End Select
                                    End If
                                End If
                            Next

                            ' lvi is still Nothing when no configured column resolved to a
                            ' definition, and then the ticket is silently skipped.
                            If Not lvi Is Nothing Then
                                ' The Tag keeps the source data row, so later handlers can reach
                                ' the ticket behind a selected item.
                                lvi.Tag = dr

                                iTID = CInt(dr("tid"))
                                If m_AppData.IsEnabled_Clipboard Then
                                    lvi.ImageIndex = m_AppData.m_CLIPBOARD.GetClipboardImageIndex(iTID, m_AppData.ServerUsername, m_AppData.m_OFFLINE_RESPONSE_QUEUE)
                                End If

                                ' Later assignments win, so the precedence is meet < short < rush
                                ' < emergency. A rush ticket that is also a meet ticket shows the
                                ' rush color. The due color is checked only for non-emergency
                                ' tickets and overrides the earlier colors. An emergency ticket
                                ' whose emergency highlighting is off keeps any earlier color and
                                ' never gets the due color.
                                If bHighlightMeet And CStr(dr("meet")) = "Y" Then
                                    lvi.BackColor = clrMeet
                                End If
                                If bHighlightShrt And CBool(dr("prop_short")) Then
                                    lvi.BackColor = clrShrt
                                End If
                                If bHighlightRush And CBool(dr("prop_rush")) Then
                                    lvi.BackColor = clrRush
                                End If
                                If CBool(dr("prop_emer")) Then
                                    If bHighlightEmer Then
                                        lvi.BackColor = clrEmer
                                    End If
                                ElseIf bHighlightDue Then
                                    dtDue = CDate(dr("duedate"))
                                    If dtDue <= dtDueLimit Then
                                        lvi.BackColor = clrDue
                                    End If
                                End If

                                ' Emergency tracking is driven by the priority string alone,
                                ' independent of the prop_emer flag and of highlighting, and it
                                ' covers only tickets that were actually listed.
                                If bCheckEMER AndAlso Array.IndexOf(szEmerPriorities, CStr(dr("priority"))) >= 0 Then
                                    m_EMER_TID.UpdateTID_IR(CInt(dr("tid")))
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next

        ' Sorting uses the list's column sorter and the initial sort option. Column widths are
        ' fitted afterwards, so they reflect the final contents.
        HELPER_ListView_IRAL_SORT(ListView_IR, m_lvcsIR, False, m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMN_IR_INIT_SORT))
        CMUtility.ResizeListViewColumnsToFit(ListView_IR)

        ListView_IR.EndUpdate()

        ' The selection is restored only after the list has been rebuilt, sorted and repainted.
        HELPER_IRAL_SELECTION_RESTORE(ListView_IR)
    End Sub

#End Region


End Class
