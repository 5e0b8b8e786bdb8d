' Loads the AL column and user-button tabs from stored user options, and on an OK close reads the
' dialog's controls back into option records. The Closing handler calls GET_FORM_DATA. It clears
' m_USER_OPTIONS and then runs each tab reader in a fixed order. Each reader compares a control's
' value with m_AppData.USER_OPTION_GET and adds a USER_OPTION only when the two differ, so the
' list holds only changes. A reader that finds invalid input shows a message and returns False;
' this stops the chain and cancels the close so the user can correct it. POST_FORM_DATA runs only
' after every reader has succeeded.
Imports System.IO
Imports WebTMS.CTM_DATA
Partial Public Class SetupOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds one checkable item per ticket column and tags it with its column object, so
    ''' GET_FORM_DATA_Tab_AL_Columns can read m_col_number back. The stored option is a
    ''' comma-separated list of column numbers; for example, "3,7" checks the columns numbered 3 and
    ''' 7.
    ''' </summary>
    Private Sub InitTabColumnsAL()
        Dim lvi As ListViewItem
        Dim numVal As String
        Dim colString() As String

        Dim ticketColumn As CTM_Ticket_Columns = Nothing

        Dim strColumns As String
        Dim strInitSort As String

        'Load data from database
        strColumns = m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMNS_AL)
        ' An empty option splits into one empty element, and Val("") is 0, so a column whose
        ' number is 0 would be checked.
        colString = strColumns.Split(",".ToCharArray())

        ' Index 0 is the placeholder, and GET_FORM_DATA_Tab_AL_Columns saves it as an empty
        ' string. The sort combo therefore has one more entry than it has sortable columns.
        ComboBoxAL_INITSORT.Items.Add("< No Initial Sort Column >")

        For Each ticketColumn In m_AppData.m_DATA_TICKET_COLUMNS
            ' The M1 column gets a fixed caption and is left out of the sort combo, so list
            ' positions and combo positions do not line up.
            If ticketColumn.m_col_type = "M1" Then
                lvi = ListViewColumnsAL.Items.Add("AL Members")
            Else
                lvi = ListViewColumnsAL.Items.Add(ticketColumn.m_col_description)
                ComboBoxAL_INITSORT.Items.Add(ticketColumn.m_col_label)
            End If
            lvi.Tag = ticketColumn
            For Each numVal In colString
                ' The comparison is numeric through Val, which skips blanks, so " 7" matches
                ' column 7.
                If ticketColumn.m_col_number = Val(numVal) Then
                    lvi.Checked = True
                    Exit For
                End If
            Next
        Next

        strInitSort = m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMN_AL_INIT_SORT)
        ' The stored sort value is a column label. If no label matches, including an empty value,
        ' the placeholder is selected.
        If ComboBoxAL_INITSORT.Items.Contains(strInitSort) Then
            ComboBoxAL_INITSORT.SelectedItem = strInitSort
        Else
            ComboBoxAL_INITSORT.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Fills eight function-key combos, F1 to F8, which are paired by position with text boxes. idx
    ''' starts at 1 for the option names, for example "USER_RESP_BUTTON_F3_CODE" when idx is 3,
    ''' while array slots use idx - 1.
    ''' </summary>
    Private Sub InitTabUserButtons()
        Dim combo As ComboBox
        Dim code As CCustomer_ResponseCodes
        Dim idx As Integer

        Dim strCode As String
        Dim strText As String

        Dim arrCombos() As ComboBox = {ComboBox_USRBTN_F1, ComboBox_USRBTN_F2, _
                                       ComboBox_USRBTN_F3, ComboBox_USRBTN_F4, _
                                       ComboBox_USRBTN_F5, ComboBox_USRBTN_F6, _
                                       ComboBox_USRBTN_F7, ComboBox_USRBTN_F8}
        Dim arrTextBox() As TextBox = {txtUSRBTN_F1, txtUSRBTN_F2, _
                                       txtUSRBTN_F3, txtUSRBTN_F4, _
                                       txtUSRBTN_F5, txtUSRBTN_F6, _
                                       txtUSRBTN_F7, txtUSRBTN_F8}
        Dim arrCodes() As CCustomer_ResponseCodes = {Nothing, Nothing, _
                                                     Nothing, Nothing, _
                                                     Nothing, Nothing, _
                                                     Nothing, Nothing}
        Dim arrTexts() As String = {"", "", "", _
                                    "", "", "", _
                                    "", ""}

        idx = 0
        For Each combo In arrCombos

            idx += 1
            strCode = m_AppData.USER_OPTION_GET(USER_OPTION.GetOptionEnum(String.Format("USER_RESP_BUTTON_F{0}_CODE", idx)))
            strText = m_AppData.USER_OPTION_GET(USER_OPTION.GetOptionEnum(String.Format("USER_RESP_BUTTON_F{0}_TEXT", idx)))
            ' Placeholder at index 0, followed by the response code objects themselves, so
            ' SelectedItem can be set to the matched object below.
            combo.Items.Add("[ Undefined ]")
            For Each code In m_AppData.m_DATA_CUSTOMER_RESPONSE_CODES
                combo.Items.Add(code)
                ' If several codes equal the stored code, the last one wins. The stored caption is
                ' used only when a code matched.
                If code.m_response_code = strCode Then
                    arrCodes(idx - 1) = code
                    arrTexts(idx - 1) = strText
                End If
            Next
            ' With no match, "[ Undefined ]" is selected and the text box keeps whatever it held.
            If arrCodes(idx - 1) Is Nothing Then
                arrCombos(idx - 1).SelectedIndex = 0
            Else
                arrCombos(idx - 1).SelectedItem = arrCodes(idx - 1)
                arrTextBox(idx - 1).Text = arrTexts(idx - 1)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Only an OK result reads and saves. Any failure sets e.Cancel so the dialog stays open with
    ''' the user's edits; other results close without saving.
    ''' </summary>
    Private Sub SetupOptions_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            If Not GET_FORM_DATA() Then
                e.Cancel = True
                Exit Sub
            End If
            If Not POST_FORM_DATA() Then
                e.Cancel = True
                Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clearing first means a retry after a failed check does not queue duplicate entries left from
    ''' the previous attempt. The IR columns tab is read only for non-locator users.
    ''' </summary>
    Private Function GET_FORM_DATA() As Boolean

        m_USER_OPTIONS.Clear()

        If Not GET_FORM_DATA_Tab_Options() Then Return False
        If Not GET_FORM_DATA_Tab_Alerts() Then Return False
        If m_AppData.m_UserType <> AppData.UserType.Locator Then
            If Not GET_FORM_DATA_Tab_IR_Columns() Then Return False
        End If
        If Not GET_FORM_DATA_Tab_AL_Columns() Then Return False

        If Not GET_FORM_DATA_Tab_UserButtons() Then Return False

        Return True

    End Function
    ''' <summary>
    ''' Maps the combo index to a stored view code. The locator combo has two entries that map to
    ''' "0" and "2", so a locator never stores "1"; for example, locator index 1 gives "2". No
    ''' selection (-1) gives "0".
    ''' </summary>
    Private Function GET_FORM_DATA_Tab_Options() As Boolean

        Dim strVal As String

        If m_AppData.m_UserType <> AppData.UserType.Locator Then
            Select Case ComboBox_OPT_StartupView.SelectedIndex
                Case 0
                    strVal = "0"
                Case 1
                    strVal = "1"
                Case 2
                    strVal = "2"
                Case Else
                    strVal = "0"
            End Select
        Else
            Select Case ComboBox_OPT_StartupView.SelectedIndex
                Case 0
                    strVal = "0"
                Case 1
                    strVal = "2"
                Case Else
                    strVal = "0"
            End Select
        End If
        ' Only values that differ from the stored option are queued. Every option below follows
        ' the same pattern.
        If m_AppData.USER_OPTION_GET(UserOptionEnum.STARTUP_VIEW) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.STARTUP_VIEW, strVal))
        End If

        strVal = "0"
        If CheckBox_OPT_AutoRefreshEnable.Checked Then
            strVal = "1"
        End If
        If m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_REFRESH_ENABLED) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.AUTO_REFRESH_ENABLED, strVal))
        End If

        ' Convert.ToInt32 on a Decimal rounds to the nearest even integer on a tie, so 2.5 gives
        ' "2".
        strVal = Convert.ToInt32(NumericUpDown_OPT_RefreshTime.Value).ToString()
        If m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_REFRESH_MINUTES) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.AUTO_REFRESH_MINUTES, strVal))
        End If

        '---------------------------------------------------
        'Auto Print
        '---------------------------------------------------
        strVal = "0"
        If CheckBox_OPT_AutoPrintEnabled.Checked Then
            strVal = "1"
        End If
        If m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_PRINT_AL) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.AUTO_PRINT_AL, strVal))
        End If

        'Print queue that should be used.
        If CheckBox_OPT_AutoPrintEnabled.Checked Then
            strVal = ComboBox_OPT_AutoPrintPrinter.Text
            If m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_PRINT_AL_PRINTER) <> strVal Then
                m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.AUTO_PRINT_AL_PRINTER, strVal))
            End If
        End If

        'Margins used
        strVal = ""
        If ComboBox_OPT_PrintMargin_Left.SelectedIndex > 0 Then
            strVal = String.Format("{0}", ComboBox_OPT_PrintMargin_Left.SelectedIndex)
        End If
        If m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_PRINT_AL_MARGIN_LEFT) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.AUTO_PRINT_AL_MARGIN_LEFT, strVal))
        End If

        strVal = ""
        If ComboBox_OPT_PrintMargin_Right.SelectedIndex > 0 Then
            strVal = String.Format("{0}", ComboBox_OPT_PrintMargin_Right.SelectedIndex)
        End If
        If m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_PRINT_AL_MARGIN_RIGHT) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.AUTO_PRINT_AL_MARGIN_RIGHT, strVal))
        End If

        strVal = ""
        If ComboBox_OPT_PrintMargin_Top.SelectedIndex > 0 Then
            strVal = String.Format("{0}", ComboBox_OPT_PrintMargin_Top.SelectedIndex)
        End If
        If m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_PRINT_AL_MARGIN_TOP) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.AUTO_PRINT_AL_MARGIN_TOP, strVal))
        End If

        strVal = ""
        If ComboBox_OPT_PrintMargin_Bottom.SelectedIndex > 0 Then
            strVal = String.Format("{0}", ComboBox_OPT_PrintMargin_Bottom.SelectedIndex)
        End If
        If m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_PRINT_AL_MARGIN_BOTTOM) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.AUTO_PRINT_AL_MARGIN_BOTTOM, strVal))
        End If

        strVal = "0"
        If CheckBox_OPT_MaximizeViewTicketWindow.Checked Then
            strVal = "1"
        End If
        If m_AppData.USER_OPTION_GET(UserOptionEnum.MAXIMIZE_VIEW_TICKET_WINDOW) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.MAXIMIZE_VIEW_TICKET_WINDOW, strVal))
        End If

        strVal = "0"
        If CheckBox_OPT_AutoClosePostDlg.Checked Then
            strVal = "1"
        End If
        If m_AppData.USER_OPTION_GET(UserOptionEnum.CLOSE_RESPPOSTDLG_ON_SUCCESS) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.CLOSE_RESPPOSTDLG_ON_SUCCESS, strVal))
        End If


        strVal = "0"
        If CheckBox_OPT_AutoCloseAssignDlg.Checked Then
            strVal = "1"
        End If
        If m_AppData.USER_OPTION_GET(UserOptionEnum.CLOSE_ASSIGNDLG_ON_SUCCESS) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.CLOSE_ASSIGNDLG_ON_SUCCESS, strVal))
        End If

        'For locator automatically remove completed items from clipboard
        If (m_AppData.m_UserType = AppData.UserType.Locator) Then
            strVal = "0"
            If CheckBox_OPT_ClipboardRemove.Checked Then
                strVal = "1"
            End If
            If m_AppData.USER_OPTION_GET(UserOptionEnum.CLIPBOARD_REMOVE_COMPLETED) <> strVal Then
                m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.CLIPBOARD_REMOVE_COMPLETED, strVal))
            End If
        End If


        Return True
    End Function
    ''' <summary>
    ''' Reads the alert and highlight options. Found records whether the emergency alert is enabled,
    ''' and later decides whether the user sound file must be checked.
    ''' </summary>
    Private Function GET_FORM_DATA_Tab_Alerts() As Boolean

        Dim strVal As String
        Dim strTickPri As String
        Dim Found As Boolean

        Dim clr As Color
        Dim argb As Integer
        Dim num As Decimal

        Found = False

        strVal = "0"
        If CheckBox_OPT_EmergencyAlertEnabled.Checked Then
            strVal = "1"
            Found = True
        End If
        If m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_EMER_ENABLED) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.ALERT_EMER_ENABLED, strVal))
        End If

        ' Any index other than 0 to 2, including no selection, falls back to "IR".
        strVal = "IR"
        Select Case (ComboBox_OPT_AlertArea.SelectedIndex)
            Case 0
                strVal = "IR"
            Case 1
                strVal = "AL"
            Case 2
                strVal = "BOTH"
        End Select
        If m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_EMER_AREA) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.ALERT_EMER_AREA, strVal))
        End If

        'Ticket priorities.
        strTickPri = String.Empty
        ' Checked priorities are joined with "|" in list order; for example, checked "A" and "C"
        ' give "A|C".
        For Each item As String In CheckedListBoxAlarmTicketPriorities.CheckedItems
            If (strTickPri.Length = 0) Then
                strTickPri = item
            Else
                strTickPri = strTickPri & "|" & item
            End If
        Next

        ' The priority entry is queued before the check below. A failed check still returns False,
        ' so POST_FORM_DATA does not run.
        If m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_EMER_TICKET_PRIORITY) <> strTickPri Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.ALERT_EMER_TICKET_PRIORITY, strTickPri))
        End If

        'If enabled then we had better be selecting some ticket priorities.
        If (CheckBox_OPT_EmergencyAlertEnabled.Checked AndAlso strTickPri.Length = 0) Then
            MsgBox("Alart/Alarm enabled but no ticket priorities have been selected.", MsgBoxStyle.Information)
            Return False
        End If

        strVal = "0"
        If CheckBox_OPT_ALERT_OnlyNewTickets.Checked Then
            strVal = "1"
        End If
        If m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_EMER_NEW_ONLY) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.ALERT_EMER_NEW_ONLY, strVal))
        End If

        ' Indexes 0 to 3 select numbered system sounds and 4 selects a user file. No selection
        ' fails the whole read.
        Select Case ComboBox_OPT_PlaySoundFrom.SelectedIndex
            Case 0
                strVal = "SYS:0"
            Case 1
                strVal = "SYS:1"
            Case 2
                strVal = "SYS:2"
            Case 3
                strVal = "SYS:3"
            Case 4
                strVal = "USER"
            Case Else
                MsgBox("Emergency Sound Selection not specified.", MsgBoxStyle.Information, Nothing)
                Return False
        End Select
        If m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_SOUND) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.ALERT_SOUND, strVal))
        End If

        'When user sound option is selected then there should be file name
        If (strVal = "USER") Then
            strVal = txtOPT_WaveFilename.Text.Trim()
            'Don't add user sound file if the alert is not enabled.
            If (Found) Then
                If (strVal.Length = 0) Then
                    MsgBox("User Defined Emergency Alert Sound not specified.", MsgBoxStyle.Information)
                    Return False
                End If
                If Not File.Exists(strVal) Then
                    MsgBox("User Defined Emergency Alert Sound file not found!", MsgBoxStyle.Information, Nothing)
                    Return False
                End If
            End If
            If m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_USER_WAV) <> strVal Then
                m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.ALERT_USER_WAV, strVal))
            End If
        End If


        'Sort emergency tickets to top
        strVal = "0"
        If CheckBox_OPT_SORT_EMER_TOP.Checked Then
            strVal = "1"
        End If

        If m_AppData.USER_OPTION_GET(UserOptionEnum.SORT_EMER_TOP) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.SORT_EMER_TOP, strVal))
        End If

        'Highlight Emergency Tickets
        strVal = "0"
        If CheckBox_OPT_Highlight_EMER.Checked Then
            strVal = "1"
        End If
        If m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_EMER) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.HIGHLIGHT_EMER, strVal))
        End If

        'Highlight Rush Tickets
        strVal = "0"
        If CheckBox_OPT_Highlight_RUSH.Checked Then
            strVal = "1"
        End If
        If m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_RUSH) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.HIGHLIGHT_RUSH, strVal))
        End If

        'Highlight Short Notice Tickets
        strVal = "0"
        If CheckBox_OPT_Highlight_SHRT.Checked Then
            strVal = "1"
        End If
        If m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_SHRT) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.HIGHLIGHT_SHRT, strVal))
        End If

        'Highlight Due Soon Tickets
        strVal = "0"
        If CheckBox_OPT_Highlight_DUE.Checked Then
            strVal = "1"
        End If
        If m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.HIGHLIGHT_DUE, strVal))
        End If

        'Highlight scheduled tickets
        strVal = "0"
        If CheckBox_OPT_Highlight_MEET.Checked Then
            strVal = "1"
        End If
        If m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_MEET) <> strVal Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.HIGHLIGHT_MEET, strVal))
        End If

        'Emergency Color
        If ComboBoxColor_EMER.Enabled Then
            clr = ComboBoxColor_EMER.SelectedItem
            argb = clr.ToArgb()
            strVal = argb.ToString()
            If m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_EMER_COLOR) <> strVal Then
                m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.HIGHLIGHT_EMER_COLOR, strVal))
            End If
        End If

        'Rush Color
        If ComboBoxColor_RUSH.Enabled Then
            clr = ComboBoxColor_RUSH.SelectedItem
            argb = clr.ToArgb()
            strVal = argb.ToString()
            If m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_RUSH_COLOR) <> strVal Then
                m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.HIGHLIGHT_RUSH_COLOR, strVal))
            End If
        End If

        'Short Notice Color
        If ComboBoxColor_SHRT.Enabled Then
            clr = ComboBoxColor_SHRT.SelectedItem
            argb = clr.ToArgb()
            strVal = argb.ToString()
            If m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_SHRT_COLOR) <> strVal Then
                m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.HIGHLIGHT_SHRT_COLOR, strVal))
            End If
        End If

        'Due Soon Color.
        If ComboBoxColor_DUE.Enabled Then
            clr = ComboBoxColor_DUE.SelectedItem
            argb = clr.ToArgb()
            strVal = argb.ToString()
            If m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE_COLOR) <> strVal Then
                m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.HIGHLIGHT_DUE_COLOR, strVal))
            End If

            'Due Soon Hours value
            num = NumericUpDown_OPT_DueHours.Value
            strVal = num.ToString()
            If strVal <> m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE_HOURS) Then
                m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.HIGHLIGHT_DUE_HOURS, strVal))
            End If

        End If

        'Scheduled Color
        If ComboBoxColor_MEET.Enabled Then
            clr = ComboBoxColor_MEET.SelectedItem
            argb = clr.ToArgb()
            strVal = argb.ToString()
            If m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_MEET_COLOR) <> strVal Then
                m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.HIGHLIGHT_MEET_COLOR, strVal))
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' Used only for non-locator users. Checked columns are joined by commas in list order, for
    ''' example "3,7", which is the format the init code splits on ",".
    ''' </summary>
    Private Function GET_FORM_DATA_Tab_IR_Columns() As Boolean

        Dim strColumns As String
        Dim strInitSort As String
        Dim lvi As ListViewItem
        Dim ticketColumn As CTM_Ticket_Columns


        'Save data to database
        strColumns = ""
        For Each lvi In ListViewColumnsIR.CheckedItems
            ticketColumn = CType(lvi.Tag, CTM_Ticket_Columns)
            If strColumns.Length = 0 Then
                strColumns = ticketColumn.m_col_number.ToString()
            Else
                strColumns = String.Format("{0},{1}", strColumns, ticketColumn.m_col_number)
            End If
        Next
        If strColumns <> m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMNS_IR) Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.COLUMNS_IR, strColumns))
        End If

        strInitSort = String.Empty
        ' The placeholder at index 0 is saved as an empty string. On reload an empty string
        ' matches no label, so the placeholder is selected again.
        If (ComboBoxIR_INITSORT.SelectedIndex > 0) Then
            strInitSort = ComboBoxIR_INITSORT.SelectedItem
        End If
        If (strInitSort <> m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMN_IR_INIT_SORT)) Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.COLUMN_IR_INIT_SORT, strInitSort))
        End If

        Return True
    End Function
    ''' <summary>
    ''' Same format as the IR reader. The "AL Members" column is included through its tag like any
    ''' other column.
    ''' </summary>
    Private Function GET_FORM_DATA_Tab_AL_Columns() As Boolean

        Dim strColumns As String
        Dim strInitSort As String
        Dim lvi As ListViewItem
        Dim ticketColumn As CTM_Ticket_Columns

        'Save data to database
        strColumns = ""
        For Each lvi In ListViewColumnsAL.CheckedItems
            ticketColumn = CType(lvi.Tag, CTM_Ticket_Columns)
            If strColumns.Length = 0 Then
                strColumns = ticketColumn.m_col_number.ToString()
            Else
                strColumns = String.Format("{0},{1}", strColumns, ticketColumn.m_col_number)
            End If
        Next
        If strColumns <> m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMNS_AL) Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.COLUMNS_AL, strColumns))
        End If

        strInitSort = String.Empty
        ' The combo holds only labels after index 0, so the saved value is a column label, which
        ' is what InitTabColumnsAL looks up.
        If (ComboBoxAL_INITSORT.SelectedIndex > 0) Then
            strInitSort = ComboBoxAL_INITSORT.SelectedItem
        End If
        If (strInitSort <> m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMN_AL_INIT_SORT)) Then
            m_USER_OPTIONS.Add(New USER_OPTION(UserOptionEnum.COLUMN_AL_INIT_SORT, strInitSort))
        End If

        Return True
    End Function


End Class
