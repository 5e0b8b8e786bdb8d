' Fills the tabs of a user-settings form with the user's saved options when the form opens. The
' Load handler sets the caption and then calls one initializer per tab. The IR columns tab is
' removed for locators instead of being filled. The initializers read string values through
' m_AppData.USER_OPTION_GET and turn them into checked states, list contents and selected indices.
' When a value is empty, unparsable or out of range, they fall back to the first entry, a clamped
' default or the designer value. The user type and the center code in m_AppData decide which
' choices are offered and which controls are hidden or relabelled.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Collections
Imports System.Management
Imports Microsoft.Win32
Imports System.Drawing.Printing

Partial Public Class SetupOptions
    Inherits System.Windows.Forms.Form


    ' Form Load - for SetupOptions
    Private Sub SetupOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        ' The caption shows the name the session is logged in with on the server.
        Me.Text = String.Format("User Settings for {0}", m_AppData.ServerUsername)

        ' ==========================================================================
        ' TAB: OPTIONS - General options
        Call InitTabOptions()

        ' ==========================================================================
        ' TAB: COLUMNS IR
        If (m_AppData.m_UserType <> AppData.UserType.Locator) Then
            ' For locators the IR tab page is taken out of the TabControl entirely, so none of its
            ' controls are reachable and InitTabColumnsIR is never called for them.
            Call InitTabColumnsIR()
        Else
            ' Locators do not see the Columns IR setup options
            TabControl1.TabPages.Remove(TabPage_ColumnsIR)
        End If

        ' ==========================================================================
        ' TAB: ALERTS
        Call InitTabAlerts()
        ' Both this step and the handler call below must follow InitTabAlerts. The handler is
        ' called directly with Nothing for sender and args so that the dependent alert controls
        ' match the checkbox state just loaded. Setting Checked in InitTabAlerts alone would not
        ' do this when the loaded value equals the designer default, since no change event fires
        ' then.
        CMUtility.FitButtonHeightToCaption(btnOPT_TestSound, btnOPT_BrowseWaveFile)

        ' Auto-emergency alerts options are enabled if auto-emergency alerts is checked
        Call CheckBox_OPT_EmergencyAlertEnabled_CheckedChanged(Nothing, Nothing)

        ' ==========================================================================
        ' TAB: COLUMNS AL
        Call InitTabColumnsAL()


        ' ==========================================================================
        ' TAB: USER BUTTONS
        Call InitTabUserButtons()

    End Sub

    ' ==============================================================================================================
    Private Sub InitTabOptions()

        ' ==========================================================================
        ' TAB: OPTIONS - General options
        Dim intDefaultPrinterIndex As Integer

        Dim strAutoPrintPrinter As String
        Dim strPrinter As String
        Dim intPrinterIndex As Integer
        Dim intDefaultRefreshMinutes As Integer

        ' Startup View
        If (m_AppData.m_UserType <> AppData.UserType.Locator) Then
            ' The order of these three items makes the combo index equal the stored value: "0" is
            ' overview, "1" is IR and "2" is AL.
            ComboBox_OPT_StartupView.Items.Add("System Overview")
            ComboBox_OPT_StartupView.Items.Add("IR (Initial Receive)")
            ComboBox_OPT_StartupView.Items.Add("AL (Assigned to Locator)")
            ' An empty or unrecognised stored value falls back to index 0, the overview.
            Select Case m_AppData.USER_OPTION_GET(UserOptionEnum.STARTUP_VIEW)
                Case "0", ""
                    ComboBox_OPT_StartupView.SelectedIndex = 0
                Case "1"
                    ComboBox_OPT_StartupView.SelectedIndex = 1
                Case "2"
                    ComboBox_OPT_StartupView.SelectedIndex = 2
                Case Else
                    ComboBox_OPT_StartupView.SelectedIndex = 0
            End Select
        Else
            ' Locators get only two items, so here the index no longer equals the stored value.
            ' Stored "2" (AL) maps to index 1. Stored "1" (IR), a view locators cannot use, falls
            ' back to the overview at index 0.
            ComboBox_OPT_StartupView.Items.Add("System Overview")
            ComboBox_OPT_StartupView.Items.Add("AL (Assigned to Locator)")
            Select Case m_AppData.USER_OPTION_GET(UserOptionEnum.STARTUP_VIEW)
                Case "", "0", "1"
                    ComboBox_OPT_StartupView.SelectedIndex = 0
                Case "2"
                    ComboBox_OPT_StartupView.SelectedIndex = 1
                Case Else
                    ComboBox_OPT_StartupView.SelectedIndex = 0
            End Select
        End If


        ' Auto-refresh options
        If (m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_REFRESH_ENABLED) = "1") Then
            CheckBox_OPT_AutoRefreshEnable.Checked = True
        Else
            CheckBox_OPT_AutoRefreshEnable.Checked = False
        End If

        ' Any parse failure leaves the value at 15, including an empty string, non-digits or a
        ' number too large for Integer. A parsed value is then clamped to 5..60, so "3" becomes 5,
        ' "90" becomes 60, and "" stays 15.
        intDefaultRefreshMinutes = 15
        Try
            intDefaultRefreshMinutes = Integer.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_REFRESH_MINUTES))
        Catch ex As Exception
            intDefaultRefreshMinutes = 15
        End Try
        If (intDefaultRefreshMinutes < 5) Then intDefaultRefreshMinutes = 5
        If (intDefaultRefreshMinutes > 60) Then intDefaultRefreshMinutes = 60
        ' Because of the clamp above, the value reaching the control is always between 5 and 60.
        NumericUpDown_OPT_RefreshTime.Value = intDefaultRefreshMinutes


        ' Auto print options
        intPrinterIndex = -1
        ' This counter starts at -1 and is incremented before each comparison, so it equals the
        ' combo index of the printer just added. intPrinterIndex stays -1 unless a name matches.
        intDefaultPrinterIndex = -1
        strAutoPrintPrinter = m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_PRINT_AL_PRINTER)

        ' ask the host for a list of all the printers
        For Each strPrinter In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            ' Printers are appended in the order InstalledPrinters returns them, which keeps the
            ' counter aligned with the combo's item positions.
            ComboBox_OPT_AutoPrintPrinter.Items.Add(strPrinter)
            intDefaultPrinterIndex = intDefaultPrinterIndex + 1
            ' The stored name must match exactly, case included. With printers A, B, C and a
            ' stored value of B, intPrinterIndex becomes 1. If two names matched, the later one
            ' would win.
            If (strPrinter.CompareTo(strAutoPrintPrinter) = 0) Then
                intPrinterIndex = intDefaultPrinterIndex
            End If
        Next
        ' When there is no match, the first printer is chosen. When no printers are installed,
        ' nothing is selected.
        If (intPrinterIndex >= 0) Then
            ComboBox_OPT_AutoPrintPrinter.SelectedIndex = intPrinterIndex
        Else
            ' Default to the first printer
            If (ComboBox_OPT_AutoPrintPrinter.Items.Count > 0) Then
                ComboBox_OPT_AutoPrintPrinter.SelectedIndex = 0
            End If
        End If

        ' Some systems will not have a valid printer - in the case, disable the auto-print setting so that no error occurs.
        If (ComboBox_OPT_AutoPrintPrinter.Items.Count > 0) Then
            ' The saved auto-print flag is honoured only when at least one printer exists; "1"
            ' checks it and anything else clears it.
            If (m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_PRINT_AL) = "1") Then
                CheckBox_OPT_AutoPrintEnabled.Checked = True
            Else
                CheckBox_OPT_AutoPrintEnabled.Checked = False
            End If
        Else
            ' Not  a valid printer, so disable autoprint
            CheckBox_OPT_AutoPrintEnabled.Checked = False
            ' With no printers, the checkbox is forced off and disabled so the user cannot switch
            ' auto-print on.
            CheckBox_OPT_AutoPrintEnabled.Enabled = False
        End If

        ' The stored margin value is a list index, not a length. Index 0 means "Use Default" and
        ' index k means (k-1) quarter inches, so a stored "3" selects 0.50".
        ComboBox_OPT_PrintMargin_Left.Items.Add("Use Default")
        ComboBox_OPT_PrintMargin_Left.Items.Add("0.00""")
        ComboBox_OPT_PrintMargin_Left.Items.Add("0.25""")
        ComboBox_OPT_PrintMargin_Left.Items.Add("0.50""")
        ComboBox_OPT_PrintMargin_Left.Items.Add("0.75""")
        ComboBox_OPT_PrintMargin_Left.Items.Add("1.00""")
        Try
            Dim szMarginIndex As String
            szMarginIndex = m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_PRINT_AL_MARGIN_LEFT)
            If (szMarginIndex.Length > 0) Then
                ' A non-numeric value throws on Parse, and an index past the last item throws when
                ' assigned to SelectedIndex. Both are caught and fall back to index 0.
                ComboBox_OPT_PrintMargin_Left.SelectedIndex = Integer.Parse(szMarginIndex)
            Else
                ComboBox_OPT_PrintMargin_Left.SelectedIndex = 0
            End If
        Catch ex As Exception
            ComboBox_OPT_PrintMargin_Left.SelectedIndex = 0
        End Try

        ComboBox_OPT_PrintMargin_Right.Items.Add("Use Default")
        ComboBox_OPT_PrintMargin_Right.Items.Add("0.00""")
        ComboBox_OPT_PrintMargin_Right.Items.Add("0.25""")
        ComboBox_OPT_PrintMargin_Right.Items.Add("0.50""")
        ComboBox_OPT_PrintMargin_Right.Items.Add("0.75""")
        ComboBox_OPT_PrintMargin_Right.Items.Add("1.00""")
        Try
            Dim szMarginIndex As String
            szMarginIndex = m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_PRINT_AL_MARGIN_RIGHT)
            If (szMarginIndex.Length > 0) Then
                ComboBox_OPT_PrintMargin_Right.SelectedIndex = Integer.Parse(szMarginIndex)
            Else
                ComboBox_OPT_PrintMargin_Right.SelectedIndex = 0
            End If
        Catch ex As Exception
            ComboBox_OPT_PrintMargin_Right.SelectedIndex = 0
        End Try

        ' The top and bottom lists run to 3.00" (indices 0..13), while left and right stop at
        ' 1.00" (indices 0..5). A stored "10" is therefore valid here but would fall back to "Use
        ' Default" for a side margin.
        ComboBox_OPT_PrintMargin_Top.Items.Add("Use Default")
        ComboBox_OPT_PrintMargin_Top.Items.Add("0.00""")
        ComboBox_OPT_PrintMargin_Top.Items.Add("0.25""")
        ComboBox_OPT_PrintMargin_Top.Items.Add("0.50""")
        ComboBox_OPT_PrintMargin_Top.Items.Add("0.75""")
        ComboBox_OPT_PrintMargin_Top.Items.Add("1.00""")
        ComboBox_OPT_PrintMargin_Top.Items.Add("1.25""")
        ComboBox_OPT_PrintMargin_Top.Items.Add("1.50""")
        ComboBox_OPT_PrintMargin_Top.Items.Add("1.75""")
        ComboBox_OPT_PrintMargin_Top.Items.Add("2.00""")
        ComboBox_OPT_PrintMargin_Top.Items.Add("2.25""")
        ComboBox_OPT_PrintMargin_Top.Items.Add("2.50""")
        ComboBox_OPT_PrintMargin_Top.Items.Add("2.75""")
        ComboBox_OPT_PrintMargin_Top.Items.Add("3.00""")
        Try
            Dim szMarginIndex As String
            szMarginIndex = m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_PRINT_AL_MARGIN_TOP)
            If (szMarginIndex.Length > 0) Then
                ComboBox_OPT_PrintMargin_Top.SelectedIndex = Integer.Parse(szMarginIndex)
            Else
                ComboBox_OPT_PrintMargin_Top.SelectedIndex = 0
            End If
        Catch ex As Exception
            ComboBox_OPT_PrintMargin_Top.SelectedIndex = 0
        End Try

        ComboBox_OPT_PrintMargin_Bottom.Items.Add("Use Default")
        ComboBox_OPT_PrintMargin_Bottom.Items.Add("0.00""")
        ComboBox_OPT_PrintMargin_Bottom.Items.Add("0.25""")
        ComboBox_OPT_PrintMargin_Bottom.Items.Add("0.50""")
        ComboBox_OPT_PrintMargin_Bottom.Items.Add("0.75""")
        ComboBox_OPT_PrintMargin_Bottom.Items.Add("1.00""")
        ComboBox_OPT_PrintMargin_Bottom.Items.Add("1.25""")
        ComboBox_OPT_PrintMargin_Bottom.Items.Add("1.50""")
        ComboBox_OPT_PrintMargin_Bottom.Items.Add("1.75""")
        ComboBox_OPT_PrintMargin_Bottom.Items.Add("2.00""")
        ComboBox_OPT_PrintMargin_Bottom.Items.Add("2.25""")
        ComboBox_OPT_PrintMargin_Bottom.Items.Add("2.50""")
        ComboBox_OPT_PrintMargin_Bottom.Items.Add("2.75""")
        ComboBox_OPT_PrintMargin_Bottom.Items.Add("3.00""")
        Try
            Dim szMarginIndex As String
            szMarginIndex = m_AppData.USER_OPTION_GET(UserOptionEnum.AUTO_PRINT_AL_MARGIN_BOTTOM)
            If (szMarginIndex.Length > 0) Then
                ComboBox_OPT_PrintMargin_Bottom.SelectedIndex = Integer.Parse(szMarginIndex)
            Else
                ComboBox_OPT_PrintMargin_Bottom.SelectedIndex = 0
            End If
        Catch ex As Exception
            ComboBox_OPT_PrintMargin_Bottom.SelectedIndex = 0
        End Try

        ' If locator, do not allow to autoprint
        If (m_AppData.m_UserType = AppData.UserType.Locator) Then
            ' For locators the auto-print controls are only hidden. Their values have already been
            ' loaded above, so the loaded state is still present on the form.
            CheckBox_OPT_AutoPrintEnabled.Visible = False
            Label8.Visible = False
            Label9.Visible = False
            Label10.Visible = False
            Label11.Visible = False
            Label12.Visible = False
            Label13.Visible = False
            ComboBox_OPT_AutoPrintPrinter.Visible = False
            ComboBox_OPT_PrintMargin_Left.Visible = False
            ComboBox_OPT_PrintMargin_Top.Visible = False
            ComboBox_OPT_PrintMargin_Right.Visible = False
            ComboBox_OPT_PrintMargin_Bottom.Visible = False
        End If

        ' View Ticket options
        If (m_AppData.USER_OPTION_GET(UserOptionEnum.MAXIMIZE_VIEW_TICKET_WINDOW) = "1") Then
            ' Each of these view-ticket flags is checked only for the exact stored string "1";
            ' every other value, empty included, leaves it unchecked.
            CheckBox_OPT_MaximizeViewTicketWindow.Checked = True
        Else
            CheckBox_OPT_MaximizeViewTicketWindow.Checked = False
        End If
        If (m_AppData.USER_OPTION_GET(UserOptionEnum.CLOSE_RESPPOSTDLG_ON_SUCCESS) = "1") Then
            CheckBox_OPT_AutoClosePostDlg.Checked = True
        Else
            CheckBox_OPT_AutoClosePostDlg.Checked = False
        End If
        If (m_AppData.USER_OPTION_GET(UserOptionEnum.CLOSE_ASSIGNDLG_ON_SUCCESS) = "1") Then
            CheckBox_OPT_AutoCloseAssignDlg.Checked = True
        Else
            CheckBox_OPT_AutoCloseAssignDlg.Checked = False
        End If

        ' Clipboard
        If (m_AppData.m_UserType = AppData.UserType.Locator) Then
            ' The clipboard option is loaded only for locators; every other user type gets the
            ' checkbox hidden and its saved value is not read.
            If (m_AppData.USER_OPTION_GET(UserOptionEnum.CLIPBOARD_REMOVE_COMPLETED) = "1") Then
                CheckBox_OPT_ClipboardRemove.Checked = True
            Else
                CheckBox_OPT_ClipboardRemove.Checked = False
            End If
        Else
            ' Hide this options for managers
            CheckBox_OPT_ClipboardRemove.Visible = False
        End If


    End Sub
    ' ==============================================================================================================
    Private Sub InitTabAlerts()

        ' ==========================================================================
        ' TAB: ALERTS
        If (m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_EMER_ENABLED) = "1") Then
            ' The emergency-alert flag is checked only for the stored value "1".
            CheckBox_OPT_EmergencyAlertEnabled.Checked = True
        Else
            CheckBox_OPT_EmergencyAlertEnabled.Checked = False
        End If

        ' The area codes map to indices: "IR" is 0, "AL" is 1 and "BOTH" is 2.
        ComboBox_OPT_AlertArea.Items.Add("Only in IR (Initial Receive)")
        ComboBox_OPT_AlertArea.Items.Add("Only in AL (Assigned to Locator)")
        ComboBox_OPT_AlertArea.Items.Add("Both IR and AL")
        If (m_AppData.m_UserType <> AppData.UserType.Locator) Then
            ' For non-locators, an unknown or empty area code falls back to index 0, IR only.
            Select Case m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_EMER_AREA)
                Case "IR"
                    ComboBox_OPT_AlertArea.SelectedIndex = 0
                Case "AL"
                    ComboBox_OPT_AlertArea.SelectedIndex = 1
                Case "BOTH"
                    ComboBox_OPT_AlertArea.SelectedIndex = 2
                Case Else
                    ComboBox_OPT_AlertArea.SelectedIndex = 0
            End Select
        Else
            ' Locators do not see IR
            ComboBox_OPT_AlertArea.SelectedIndex = 1
            ' For locators the stored area is ignored; the combo is forced to AL and disabled so
            ' it cannot be changed.
            ComboBox_OPT_AlertArea.Enabled = False
        End If

        ' The enabled priorities are stored as one '|'-separated string, for example "EMER|RUSH".
        Dim szTicketPrioirityEnb As String = m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_EMER_TICKET_PRIORITY)
        Dim ticketPrioirities() As String
        Dim t As CTM_Center_Ticket_Priorities
        Dim sorted As SortedList
        Dim szPriority As String

        ticketPrioirities = szTicketPrioirityEnb.Split("|".ToCharArray)
        ' The list box keeps its items in alphabetical order as they are added.
        CheckedListBoxAlarmTicketPriorities.Sorted = True
        ' The SortedList removes duplicate priority names from the ticket-priority data. The
        ' IndexOfKey check is needed because adding an existing key to a SortedList throws.
        sorted = New SortedList
        For Each t In m_AppData.m_DATA_TICKET_PRIORITIES
            If (sorted.IndexOfKey(t.m_priority) < 0) Then
                sorted.Add(t.m_priority, t.m_priority)
            End If
        Next
        For Each szPriority In sorted.GetKeyList
            ' Each distinct priority is added checked only if it appears in the stored list with
            ' the same case. With "EMER|RUSH", only EMER and RUSH start checked. Stored names that
            ' are absent from the priority data are not shown at all.
            CheckedListBoxAlarmTicketPriorities.Items.Add(szPriority, (Array.IndexOf(ticketPrioirities, szPriority) >= 0))
        Next

        ' This only ever sets the checkbox on, so any value other than "1" leaves the designer
        ' default.
        If (m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_EMER_NEW_ONLY) = "1") Then
            CheckBox_OPT_ALERT_OnlyNewTickets.Checked = True
        End If

        ' Stored sound codes map to indices: "SYS:0" to "SYS:3" select the four built-in sounds,
        ' "USER" selects index 4, and anything else selects index 0.
        ComboBox_OPT_PlaySoundFrom.Items.Add("Emergency")
        ComboBox_OPT_PlaySoundFrom.Items.Add("Fog Horn")
        ComboBox_OPT_PlaySoundFrom.Items.Add("Buzzer")
        ComboBox_OPT_PlaySoundFrom.Items.Add("Frogger")
        ComboBox_OPT_PlaySoundFrom.Items.Add("[ User Specified Sound ]")
        Select Case m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_SOUND)
            Case "SYS:0"
                ComboBox_OPT_PlaySoundFrom.SelectedIndex = 0
            Case "SYS:1"
                ComboBox_OPT_PlaySoundFrom.SelectedIndex = 1
            Case "SYS:2"
                ComboBox_OPT_PlaySoundFrom.SelectedIndex = 2
            Case "SYS:3"
                ComboBox_OPT_PlaySoundFrom.SelectedIndex = 3
            Case "USER"
                ComboBox_OPT_PlaySoundFrom.SelectedIndex = 4
            Case Else
                ComboBox_OPT_PlaySoundFrom.SelectedIndex = 0
        End Select

        ' The saved wave path is loaded whichever sound is selected, so it is kept even when a
        ' built-in sound is chosen.
        txtOPT_WaveFilename.Text = m_AppData.USER_OPTION_GET(UserOptionEnum.ALERT_USER_WAV)

        ' Option to sort priority tickets to top of list
        CheckBox_OPT_SORT_EMER_TOP.Checked = (m_AppData.USER_OPTION_GET(UserOptionEnum.SORT_EMER_TOP) = "1")

        ' Option to Highlight particular ticket priorities
        CheckBox_OPT_Highlight_EMER.Checked = (m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_EMER) = "1")
        ' Each highlight flag is on only for the stored value "1".
        CheckBox_OPT_Highlight_RUSH.Checked = (m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_RUSH) = "1")
        CheckBox_OPT_Highlight_SHRT.Checked = (m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_SHRT) = "1")
        CheckBox_OPT_Highlight_DUE.Checked = (m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE) = "1")
        CheckBox_OPT_Highlight_MEET.Checked = (m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_MEET) = "1")
        ' For the OUPS center, the RUSH checkbox is relabelled, and the SHRT checkbox and its
        ' color combo are hidden and disabled. The MEET checkbox and color combo are hidden but
        ' not disabled.
        If (m_AppData.m_szCenter = "OUPS") Then
            ' Okie uses different abbreviation for the non-compliant tickets
            CheckBox_OPT_Highlight_RUSH.Text = "Insufficient Tickets (INSF)"
            CheckBox_OPT_Highlight_SHRT.Visible = False
            CheckBox_OPT_Highlight_SHRT.Enabled = False

            ComboBoxColor_SHRT.Visible = False
            ComboBoxColor_SHRT.Enabled = False

            ' OUPS has no emeetings
            ComboBoxColor_MEET.Visible = False
            CheckBox_OPT_Highlight_MEET.Visible = False
        End If
        ' For the UNCC center, only the SHRT caption changes; every control stays visible.
        If (m_AppData.m_szCenter = "UNCC") Then
            CheckBox_OPT_Highlight_SHRT.Text = "Non-Compliant Tickets (NONC)"
        End If

        ' Due Soon
        Dim intHighlightDueHours As Integer
        Try
            ' If the stored hours fail to parse or fall outside the control's Minimum..Maximum,
            ' the exception is swallowed or the check skips the assignment, leaving the designer
            ' value.
            intHighlightDueHours = Integer.Parse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE_HOURS))
            If (intHighlightDueHours >= NumericUpDown_OPT_DueHours.Minimum And intHighlightDueHours <= NumericUpDown_OPT_DueHours.Maximum) Then
                NumericUpDown_OPT_DueHours.Value = intHighlightDueHours
            End If
        Catch ex As Exception
        End Try

        Dim enumColor As KnownColor
        Dim aColor As Color
        Dim values As Array
        Dim nmath_EMER As Integer
        Dim nmath_RUSH As Integer
        Dim nmath_DUE As Integer
        Dim nmath_SHRT As Integer
        Dim nmath_MEET As Integer
        ' populate comboboxes with colors
        values = System.Enum.GetValues(GetType(KnownColor))
        ' Every named color except Transparent and the system (theme) colors is added to all five
        ' combos in the same enum order, so each combo holds the same list.
        For Each enumColor In values
            If (CType(enumColor, System.Drawing.KnownColor) <> KnownColor.Transparent) Then
                aColor = Color.FromKnownColor(CType(enumColor, System.Drawing.KnownColor))
                If Not aColor.IsSystemColor Then
                    ComboBoxColor_EMER.Items.Add(aColor)
                    ComboBoxColor_RUSH.Items.Add(aColor)
                    ComboBoxColor_SHRT.Items.Add(aColor)
                    ComboBoxColor_DUE.Items.Add(aColor)
                    ComboBoxColor_MEET.Items.Add(aColor)
                End If
            End If
        Next
        ' Colors are stored as ARGB integers. TryParse leaves 0 when a value is empty or invalid,
        ' and 0 matches none of the opaque listed colors, so that combo ends up with no selection.
        Integer.TryParse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_EMER_COLOR), nmath_EMER)
        Integer.TryParse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_RUSH_COLOR), nmath_RUSH)
        Integer.TryParse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_SHRT_COLOR), nmath_SHRT)
        Integer.TryParse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_DUE_COLOR), nmath_DUE)
        Integer.TryParse(m_AppData.USER_OPTION_GET(UserOptionEnum.HIGHLIGHT_MEET_COLOR), nmath_MEET)
        ' The first item whose ARGB equals the stored value is selected; a stored -65536
        ' (0xFFFF0000) selects Red. Names that share an ARGB value resolve to whichever comes
        ' first in the list. Any exception is swallowed and leaves the combo unselected.
        Try
            For Each aColor In ComboBoxColor_EMER.Items
                If (aColor.ToArgb = nmath_EMER) Then
                    ComboBoxColor_EMER.SelectedItem = aColor
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try

        Try
            ' This uses the same first-match ARGB lookup as the EMER combo, against the RUSH
            ' value.
            For Each aColor In ComboBoxColor_RUSH.Items
                If (aColor.ToArgb = nmath_RUSH) Then
                    ComboBoxColor_RUSH.SelectedItem = aColor
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try

        Try
            ' This uses the same first-match ARGB lookup as the EMER combo, against the SHRT
            ' value.
            For Each aColor In ComboBoxColor_SHRT.Items
                If (aColor.ToArgb = nmath_SHRT) Then
                    ComboBoxColor_SHRT.SelectedItem = aColor
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try

        Try
            ' This uses the same first-match ARGB lookup as the EMER combo, against the DUE value.
            For Each aColor In ComboBoxColor_DUE.Items
                If (aColor.ToArgb = nmath_DUE) Then
                    ComboBoxColor_DUE.SelectedItem = aColor
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try

        Try
            ' This uses the same first-match ARGB lookup as the EMER combo, against the MEET
            ' value.
            For Each aColor In ComboBoxColor_MEET.Items
                If (aColor.ToArgb = nmath_MEET) Then
                    ComboBoxColor_MEET.SelectedItem = aColor
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub
    ' ==============================================================================================================
    Private Sub InitTabColumnsIR()

        Dim lvItem As ListViewItem
        Dim szPattern As String
        Dim ColumnPattern() As String
        Dim szCurColID As String
        Dim szInitialSortColumn As String
        Dim aTTC As CTM_Ticket_Columns = Nothing


        ' ==========================================================================
        ' TAB: COLUMNS IR
        ' First, configure options under the IR tab

        szPattern = m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMNS_IR)
        ' The visible IR columns are stored as comma-separated column numbers, such as "1,4,7". An
        ' empty stored value splits into one empty entry, which Val turns into 0.
        ColumnPattern = szPattern.Split(",".ToCharArray)

        ' Index 0 is the "no initial sort" entry, and the fallback below relies on it being first.
        ComboBoxIR_INITSORT.Items.Add("< No Initial Sort Column >")
        For Each aTTC In m_AppData.m_DATA_TICKET_COLUMNS
            ' Columns of type M1 appear in the list view as "IR Members" and get no entry in the
            ' sort combo. The sort combo therefore holds the sentinel plus the labels of the
            ' non-M1 columns, in data order.
            If (aTTC.m_col_type = "M1") Then
                ' Correlated columns are listed as one entry and are not offered as a sort column.
                lvItem = ListViewColumnsIR.Items.Add("IR Members")
            Else
                lvItem = ListViewColumnsIR.Items.Add(aTTC.m_col_description)
                ComboBoxIR_INITSORT.Items.Add(aTTC.m_col_label)
            End If
            ' The Tag keeps the column object itself, so each checked row can be traced back to
            ' its column data.
            lvItem.Tag = aTTC
            For Each szCurColID In ColumnPattern
                ' Val converts each stored entry to a number for comparison with the column
                ' number. With "1,4,7", column 4 is checked and column 5 is not, and the loop
                ' stops at the first match.
                If (aTTC.m_col_number = Val(szCurColID)) Then
                    lvItem.Checked = True
                    Exit For
                End If
            Next
        Next


        szInitialSortColumn = m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMN_IR_INIT_SORT)
        ' The stored sort column must equal a listed label exactly. Otherwise the combo falls back
        ' to the sentinel at index 0, which means no initial sort.
        If ComboBoxIR_INITSORT.Items.Contains(szInitialSortColumn) Then
            ComboBoxIR_INITSORT.SelectedItem = szInitialSortColumn
        Else
            ' Default = first item = no initial sort
            ComboBoxIR_INITSORT.SelectedIndex = 0
        End If

    End Sub


End Class
