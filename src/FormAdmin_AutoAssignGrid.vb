' Shows, for the chosen locator and the chosen center's state, how many auto-assign grids each
' county holds and how those grids split by member code, and opens the grid editor for one county.
' On load, REFRESH_DATA runs a stored procedure through the modal FormGetData dialog and keeps the
' result set. REBUILD_STATS_HASH then folds the first table into two Hashtables: one sums grids
' per county and account, the other keeps one entry per county, account and member code.
' REFRESH_VIEW and the member-code list read only those hashes, so the data must be fetched and
' the hashes rebuilt before a refresh shows current numbers. After an edit, the fetch, rebuild and
' refresh run again in that order.
Option Strict Off
Option Explicit On

Public Class FormAdmin_AutoAssignGrid

    ''' <summary>
    ''' Every query and lookup here reads this, starting in Load, so the caller must assign it
    ''' before the form is shown.
    ''' </summary>
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' A successful REFRESH_DATA replaces this; REBUILD_STATS_HASH reads only its first table.
    ''' </summary>
    Public m_DS_AutoAsssignGridStats As DataSet = Nothing
    ''' <summary>
    ''' Holds county totals keyed by GetHashKey. REFRESH_VIEW builds its own lookup key from st, co,
    ''' a colon and the account, so both must produce the same string or no county will show grids.
    ''' </summary>
    Private m_StatsHash_CO As New Hashtable(128)
    ''' <summary>
    ''' Holds one entry per county, account and member code. The county selection handler scans it
    ''' linearly rather than looking entries up by key.
    ''' </summary>
    Private m_StatsHash_MBR As New Hashtable(128)

    Private Sub FormAdmin_AutoAssignGrid_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' On failure REFRESH_DATA has already shown the error. The form closes before InitForm, so
        ' the hashes are never built from a data set that was not loaded.
        If Not REFRESH_DATA() Then
            Me.Close()
            Exit Sub
        End If
        InitForm()
    End Sub

    Private Sub InitForm()
        ' The hashes are built before the center combo is filled because setting SelectedIndex
        ' below fires the handler that calls REFRESH_VIEW.
        REBUILD_STATS_HASH()


        '/////////////////////////////////////////////////////////////////////////////////////////////////////////
        ' Load Locators
        '    
        Dim USER As CUsers
        For Each USER In m_AppData.m_DATA_USER_LOCATORS
            ListBoxLocator.Items.Add(USER)
        Next
        Dim CUSTOMER_CENTER As CCustomer_Centers
        Dim CENTER As CTM_Centers
        For Each CUSTOMER_CENTER In m_AppData.m_DATA_CUSTOMER_CENTERS
            ' Centers that GET_TM_CENTER cannot resolve are skipped, so the combo holds only
            ' CTM_Centers objects, whose m_state REFRESH_VIEW reads.
            CENTER = m_AppData.GET_TM_CENTER(CUSTOMER_CENTER.m_center_id)
            If CENTER IsNot Nothing Then
                ComboBoxCenter.Items.Add(CENTER)
            End If
        Next
        ' This fires ComboBoxCenter_SelectedIndexChanged. No locator is selected yet, so
        ' REFRESH_VIEW just clears the lists and exits.
        ComboBoxCenter.SelectedIndex = 0

        '/////////////////////////////////////////////////////////////////////////////////////////////////////////
        ' Layout Counties
        '
        With ListViewCounties.Columns
            .Add("Grids", 80, HorizontalAlignment.Left)
            .Add("County", 80, HorizontalAlignment.Left)
        End With
        CMUtility.ResizeListViewColumnsToFit(ListViewCounties)

        '/////////////////////////////////////////////////////////////////////////////////////////////////////////
        ' Layout Member Codes
        '
        With ListViewMemberCodes.Columns
            .Add("Grids", 80, HorizontalAlignment.Left)
            .Add("Member Code", 80, HorizontalAlignment.Left)
            .Add("Description", 80, HorizontalAlignment.Left)
        End With
        CMUtility.ResizeListViewColumnsToFit(ListViewMemberCodes)

    End Sub

    Private Function REFRESH_DATA() As Boolean

        Dim DS_STATS As DataSet = Nothing

        '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////
        ' Setup Global Statistics
        '
        Dim szSQL_Stats As String
        szSQL_Stats = String.Format("EXEC WTM_GET_AutoAssignGridStats {0}", m_AppData.CID)
        Dim operationParameters As New FormGetDataThreadParam
        operationParameters.m_AppData = m_AppData
        operationParameters.m_SQLDS_COMMANDS.Add(szSQL_Stats)
        operationParameters.m_bAsBulk = False

        '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////
        ' Call Thread
        '
        Dim fmGetData As New FormGetData
        fmGetData.m_PARAM = operationParameters
        fmGetData.m_szOperationText = "Loading Grid Statistics"
        fmGetData.ShowDialog(Me)
        Dim bSuccess As Boolean = fmGetData.m_bSuccess
        ' The success flag is copied before Dispose so it can still be read afterwards; the
        ' results stay in operationParameters, not in the dialog.
        fmGetData.Dispose()
        If Not bSuccess Then
            ' The error text follows a blank line, since the CR LF pair is inserted twice.
            MsgBox(System.String.Format("Error Loading Grid Statistics:{0}{0}{1}", Chr(13) + Chr(10), m_AppData.m_szLastError), MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation)
            Return False
        End If

        '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////
        ' Collect Results
        '
        m_DS_AutoAsssignGridStats = operationParameters.m_SQLDS_COMMANDS_RESULTS(0)

        Return True
    End Function

    Private Sub REBUILD_STATS_HASH()
        m_StatsHash_CO.Clear()
        m_StatsHash_MBR.Clear()

        Dim DT_Stats As DataTable = m_DS_AutoAsssignGridStats.Tables(0)
        Dim ROW As DataRow

        '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////
        ' Collect by County
        '
        For Each ROW In DT_Stats.Rows
            ' st and co are joined with no separator to form the county part of the key, together
            ' with the row's account and grid count.
            Dim STATS_CO As New CAutoAssignLocatorCountyGridStats( _
                                        System.String.Format("{0}{1}", ROW("st"), ROW("co")), _
                                        CStr(ROW("account")), _
                                        CInt(ROW("grids")))
            ' Rows for the same county and account but different member codes merge here. For
            ' example, rows with 3 and 2 grids give one entry showing 5 when both yield the same
            ' key.
            If m_StatsHash_CO.ContainsKey(STATS_CO.GetHashKey()) Then
                Dim STAT As CAutoAssignLocatorCountyGridStats = m_StatsHash_CO(STATS_CO.GetHashKey())
                ' The stored instance is changed in place, so nothing needs to be re-added to the
                ' table.
                STAT.m_nGrids = STAT.m_nGrids + STATS_CO.m_nGrids
            Else
                m_StatsHash_CO.Add(STATS_CO.GetHashKey(), STATS_CO)
            End If
        Next

        '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////
        ' Collect by County/MemberCode
        '
        For Each ROW In DT_Stats.Rows
            Dim STATS_MBR As New CAutoAssignCountyMemberGridStats( _
                                        System.String.Format("{0}{1}", ROW("st"), ROW("co")), _
                                        CStr(ROW("account")), _
                                        CStr(ROW("member_code")), _
                                        CInt(ROW("grids")))
            ' Hashtable.Add throws on a duplicate key, so each row must yield a distinct county,
            ' account and member-code key. This pass does not merge rows the way the county pass
            ' does.
            m_StatsHash_MBR.Add(STATS_MBR.GetHashKey(), STATS_MBR)
        Next

    End Sub

    Private Sub REFRESH_VIEW()
        Dim COUNTY As CCounties
        Dim COUNTY_PERSIST As CCounties = Nothing

        If ListViewCounties.SelectedItems.Count = 1 Then
            ' The selected county is kept by object reference so it can be reselected after the
            ' list is rebuilt. Option Strict Off allows the untyped Tag to be assigned directly.
            COUNTY_PERSIST = ListViewCounties.SelectedItems.Item(0).Tag
        End If

        ListViewCounties.Items.Clear()
        ' The member-code list always reflects the selected county. It is filled again only when
        ' reselection below fires the county selection handler.
        ListViewMemberCodes.Items.Clear()

        If ListBoxLocator.SelectedItem Is Nothing Then
            Exit Sub
        End If

        '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////
        ' Load Data
        '
        Dim USER As CUsers = ListBoxLocator.SelectedItem
        Dim STATS_CO As CAutoAssignLocatorCountyGridStats
        Dim LI As ListViewItem
        Dim CENTER As CTM_Centers = ComboBoxCenter.SelectedItem
        Dim LI_PERSIST As ListViewItem = Nothing
        Dim bShowAllCounties As Boolean = CheckBoxShowAllCounties.Checked
        Dim szHashKey_co As String

        For Each COUNTY In m_AppData.m_DATA_COUNTIES
            ' Only counties in the selected center's state are considered.
            If CENTER.m_state = COUNTY.m_state Then
                '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////
                ' Lookup Stats
                '
                szHashKey_co = System.String.Format("{0}{1}:{2}", COUNTY.m_st, COUNTY.m_co, USER.m_account)
                ' A county with no stats for this locator is hidden unless show-all is checked; in
                ' that case it is listed with "0".
                If m_StatsHash_CO.ContainsKey(szHashKey_co) Then
                    '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////
                    ' Grid Exists
                    '
                    STATS_CO = m_StatsHash_CO(szHashKey_co)
                    LI = ListViewCounties.Items.Add(STATS_CO.m_nGrids.ToString)
                    LI.SubItems.Add(System.String.Format("{0}, {1}", COUNTY.m_county, COUNTY.m_state))
                    LI.Tag = COUNTY
                    If COUNTY_PERSIST IsNot Nothing AndAlso COUNTY Is COUNTY_PERSIST Then
                        LI_PERSIST = LI
                    End If
                    If bShowAllCounties Then
                        ' Under show-all, the colour marks counties that already have grids, so
                        ' they stand out from the zero rows.
                        LI.BackColor = Color.PowderBlue
                    End If
                ElseIf bShowAllCounties Then
                    '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////
                    ' Grid Does Not Exist
                    '
                    LI = ListViewCounties.Items.Add("0")
                    LI.SubItems.Add(System.String.Format("{0}, {1}", COUNTY.m_county, COUNTY.m_state))
                    LI.Tag = COUNTY
                    If COUNTY_PERSIST IsNot Nothing AndAlso COUNTY Is COUNTY_PERSIST Then
                        LI_PERSIST = LI
                    End If
                End If

            End If
        Next

        ' UpdateUI runs before reselection. Selecting an item fires the county selection handler,
        ' which updates the button again and fills the member codes.
        UpdateUI()

        If LI_PERSIST IsNot Nothing Then
            ' If the earlier county is no longer listed, for example after show-all is unchecked
            ' and it has no grids, nothing is selected and Edit stays disabled.
            LI_PERSIST.Selected = True
        End If
    End Sub

    Private Sub UpdateUI()
        Dim bEnable As Boolean = False
        ' Editing needs a locator and exactly one county.
        If ListBoxLocator.SelectedItem IsNot Nothing AndAlso ListViewCounties.SelectedItems.Count = 1 Then
            bEnable = True
        End If
        btnEdit.Enabled = bEnable
    End Sub

    Private Sub ComboBoxCenter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxCenter.SelectedIndexChanged
        REFRESH_VIEW()
    End Sub

    Private Sub ListBoxLocator_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxLocator.SelectedIndexChanged
        REFRESH_VIEW()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ' These guards repeat UpdateUI's rule and also check the center, because the double-click
        ' handler calls this method too.
        If ComboBoxCenter.SelectedItem Is Nothing Then Exit Sub
        If ListBoxLocator.SelectedItem Is Nothing Then Exit Sub
        If ListViewCounties.SelectedItems.Count <> 1 Then Exit Sub

        Dim CENTER As CTM_Centers = ComboBoxCenter.SelectedItem
        Dim USER As CUsers = ListBoxLocator.SelectedItem
        Dim LI As ListViewItem = ListViewCounties.SelectedItems.Item(0)
        Dim COUNTY As CCounties = LI.Tag

        '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////
        ' Load Existing Paths
        '
        Dim szSQL As String
        ' Single quotes are doubled so the account, st and co values stay inside their SQL string
        ' literals; CID is inserted unquoted.
        szSQL = String.Format("EXEC WTM_GET_AutoAssignGrids {0},'{1}','{2}','{3}'", _
                              m_AppData.CID, USER.m_account.Replace("'", "''"), Replace(COUNTY.m_st, "'", "''"), Replace(COUNTY.m_co, "'", "''"))
        Dim operationParameters As New FormGetDataThreadParam
        operationParameters.m_AppData = m_AppData
        operationParameters.m_SQLDS_COMMANDS.Add(szSQL)
        operationParameters.m_bAsBulk = False

        '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////
        ' Call Thread
        '
        Dim fmGetData As New FormGetData
        fmGetData.m_PARAM = operationParameters
        fmGetData.m_szOperationText = "Loading Grid Selection"
        fmGetData.ShowDialog(Me)
        Dim bSuccess As Boolean = fmGetData.m_bSuccess
        fmGetData.Dispose()
        If Not bSuccess Then
            MsgBox(System.String.Format("Error Loading Grid Statistics:{0}{0}{1}", Chr(13) + Chr(10), m_AppData.m_szLastError), MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////
        ' Start Edit
        '
        Dim FM As New FormAssignmentGridPolyEditor
        FM.m_AppData = m_AppData
        FM.m_EditTarget = AssignmentEditTarget.AutoAssign
        FM.m_USER = USER
        FM.m_CENTER = CENTER
        FM.m_COUNTY = COUNTY
        ' The editor receives the first result set of the grid query for this locator and county.
        FM.m_DS_GRIDS = operationParameters.m_SQLDS_COMMANDS_RESULTS(0)
        FM.ShowDialog(Me)
        FM.Dispose()

        ' Stats are reloaded after the editor closes, whatever was done in it. If the reload
        ' fails, the hashes and the lists keep their previous numbers.
        If REFRESH_DATA() Then
            REBUILD_STATS_HASH()
            REFRESH_VIEW()
        End If
        UpdateUI()
    End Sub

    Private Sub ListViewCounties_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewCounties.SelectedIndexChanged
        UpdateUI()
        ' The list is cleared first, so deselecting a county leaves it empty.
        ListViewMemberCodes.Items.Clear()

        If ListBoxLocator.SelectedItem Is Nothing Then Exit Sub
        If ListViewCounties.SelectedItems.Count <> 1 Then Exit Sub

        Dim USER As CUsers = ListBoxLocator.SelectedItem
        Dim LI As ListViewItem = ListViewCounties.SelectedItems.Item(0)
        Dim COUNTY As CCounties = LI.Tag

        Dim szHashMatch As String = String.Format("{0}{1}", COUNTY.m_st, COUNTY.m_co)

        Dim de As DictionaryEntry
        ' Hashtable enumeration order is not defined, so member-code rows appear in no set order.
        Dim dei As IDictionaryEnumerator = m_StatsHash_MBR.GetEnumerator
        Dim STATS_MBR As CAutoAssignCountyMemberGridStats
        While dei.MoveNext
            de = dei.Current
            STATS_MBR = de.Value
            ' Entries are matched on the joined st and co string, the same form REBUILD_STATS_HASH
            ' stored, and on the locator's account.
            If STATS_MBR.m_szFIPS = szHashMatch AndAlso STATS_MBR.m_szAccount = USER.m_account Then
                LI = ListViewMemberCodes.Items.Add(STATS_MBR.m_nGrids.ToString)
                LI.SubItems.Add(STATS_MBR.m_szMemberCode)
                ' The "*" member code stands for any member code, so its description is fixed text
                ' and GET_MEMBER_CODE_DESC is not called.
                If STATS_MBR.m_szMemberCode = "*" Then
                    LI.SubItems.Add("< Any Member Code >")
                Else
                    LI.SubItems.Add(m_AppData.GET_MEMBER_CODE_DESC(STATS_MBR.m_szMemberCode))
                End If
            End If
        End While
    End Sub

    Private Sub ListViewCounties_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewCounties.DoubleClick
        ' UpdateUI runs first so the button state matches the current selection before it is
        ' checked.
        UpdateUI()
        If btnEdit.Enabled Then
            ' Sender and e are passed as Nothing; btnEdit_Click does not read them.
            btnEdit_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub CheckBoxShowAllCounties_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxShowAllCounties.CheckedChanged
        ' A REFRESH_VIEW is needed so counties without grids are added or removed and the
        ' highlight colour follows the checkbox.
        REFRESH_VIEW()
    End Sub
End Class
