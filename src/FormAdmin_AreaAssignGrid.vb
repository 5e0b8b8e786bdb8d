' Windows Forms admin screen that shows how many grids are assigned per county and per member code
' for a chosen local area and center, and opens a grid editor for one county. On load it fetches
' one statistics DataSet through the FormGetData progress dialog, and the form closes if that
' fails. REBUILD_STATS_HASH turns the rows into two hashtables: one holds county totals per area,
' the other holds one entry per row with its member code. REFRESH_VIEW uses the county table to
' fill the county list for the selected center's state. Selecting a county scans the member table.
' After an edit the stats are fetched again and both lists are rebuilt.
Option Explicit On
Option Strict On

Imports System.Data
Imports System.Data.Odbc


Public Class FormAdmin_AreaAssignGrid

    ' PARAMS
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' Result of the latest REFRESH_DATA; only table 0 is read, and it must have st, co, area_id,
    ''' member_code and grids columns.
    ''' </summary>
    Public m_DS_AreaAsssignGridStats As DataSet = Nothing
    ''' <summary>
    ''' County-level entries keyed by GetHashKey, whose grids are summed across all rows sharing
    ''' that key.
    ''' </summary>
    Private m_StatsHash_CO As Hashtable = New Hashtable(128)
    ''' <summary>
    ''' One entry per stats row, scanned in full whenever a county is selected.
    ''' </summary>
    Private m_StatsHash_MBR As Hashtable = New Hashtable(128)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub FormAdmin_AreaAssignGrid_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' InitForm needs the stats DataSet, so a failed load closes the form before InitForm runs.
        If (Me.REFRESH_DATA() = False) Then
            Me.Close()
            Exit Sub
        End If


        Me.InitForm()

    End Sub

    Private Sub InitForm()

        ' Built before the lists are filled, because setting SelectedIndex below raises
        ' SelectedIndexChanged, which runs REFRESH_VIEW.
        Me.REBUILD_STATS_HASH()

        Dim objLocalArea As CCustomer_LocalAreas
        Dim objPairing As CCustomer_Centers

        Dim objTMCenter As CTM_Centers

        For Each objLocalArea In m_AppData.m_DATA_CUSTOMER_LOCAL_AREAS
            ' Local areas with an id of zero or below are never offered.
            If (objLocalArea.m_area_id > 0) Then
                Me.ListBoxLocalArea.Items.Add(objLocalArea)
            End If
        Next

        For Each objPairing In m_AppData.m_DATA_CUSTOMER_CENTERS
            ' Pairings whose center id has no matching center are skipped.
            objTMCenter = m_AppData.GET_TM_CENTER(objPairing.m_center_id)
            If (objTMCenter Is Nothing) = False Then
                Me.ComboBoxCenter.Items.Add(objTMCenter)
            End If
        Next


        ' Raises ComboBoxCenter_SelectedIndexChanged, which only clears the lists since no local
        ' area is selected yet; at least one center must have been added or this index is out of
        ' range.
        Me.ComboBoxCenter.SelectedIndex = 0

        ' Config views

        Me.ListViewCounties.Columns.Add("Grids", 80, System.Windows.Forms.HorizontalAlignment.Left)
        Me.ListViewCounties.Columns.Add("County", 80, System.Windows.Forms.HorizontalAlignment.Left)

        CMUtility.ResizeListViewColumnsToFit(Me.ListViewCounties)


        Me.ListViewMemberCodes.Columns.Add("Grids", 80, System.Windows.Forms.HorizontalAlignment.Left)
        Me.ListViewMemberCodes.Columns.Add("Member Code", 80, System.Windows.Forms.HorizontalAlignment.Left)
        Me.ListViewMemberCodes.Columns.Add("Description", 80, System.Windows.Forms.HorizontalAlignment.Left)

        CMUtility.ResizeListViewColumnsToFit(Me.ListViewMemberCodes)


    End Sub

    Private Function REFRESH_DATA() As Boolean


        Dim myDS As DataSet = Nothing
        Dim myDT As DataTable = Nothing

        ' The customer id is placed straight into the EXEC text.
        Dim szSQL As String = String.Format("EXEC WTM_GET_AreaAssignGridStats {0}", m_AppData.CID)

        Dim myDLG As FormGetData
        Dim myParam As FormGetDataThreadParam = New FormGetDataThreadParam

        myParam.m_AppData = m_AppData
        ' A single command, so its result is at index 0 of m_SQLDS_COMMANDS_RESULTS.
        myParam.m_SQLDS_COMMANDS.Add(szSQL)
        myParam.m_bAsBulk = False


        myDLG = New FormGetData
        myDLG.m_PARAM = myParam
        myDLG.m_szOperationText = "Loading Grid Statistics"
        myDLG.ShowDialog(Me)

        ' Success is read before Dispose.
        Dim bool As Boolean = myDLG.m_bSuccess
        myDLG.Dispose()

        If (bool = False) Then
            MsgBox(String.Format("Error Loading Grid Statistics:{0}{0}{1}", vbCrLf, m_AppData.m_szLastError), MsgBoxStyle.Exclamation)
            Return False
        End If

        m_DS_AreaAsssignGridStats = CType(myParam.m_SQLDS_COMMANDS_RESULTS(0), DataSet)

        Return True
    End Function

    Private Sub REBUILD_STATS_HASH()
        m_StatsHash_CO.Clear()
        m_StatsHash_MBR.Clear()

        Dim dRow As DataRow = Nothing
        Dim dTable As DataTable = m_DS_AreaAsssignGridStats.Tables(0)
        Dim sstats As CAreaAssignLocatorCountyGridStats
        Dim sMethodStats As CAreaAssignCountyMemberGridStats

        ' Setup CO stats hash
        For Each dRow In dTable.Rows
            ' The county key is st and co joined, e.g. "12" and "345" give "12345".
            sstats = New CAreaAssignLocatorCountyGridStats( _
                    String.Format("{0}{1}", dRow.Item("st"), dRow.Item("co")), _
                    CType(dRow.Item("area_id"), Integer), _
                    CType(dRow.Item("grids"), Integer))

            ' When the key is already present, the row's grids are added to the stored entry, e.g.
            ' 5 then 3 give 8, rather than Add throwing on the duplicate key.
            If (m_StatsHash_CO.ContainsKey(sstats.GetHashKey) = True) Then
                ' Update
                Dim oldStat As CAreaAssignLocatorCountyGridStats = CType(m_StatsHash_CO.Item(sstats.GetHashKey), CAreaAssignLocatorCountyGridStats)
                ' The stored object is changed in place, so the hashtable needs no re-insert.
                oldStat.m_nGrids += sstats.m_nGrids


            Else
                ' Add
                m_StatsHash_CO.Add(sstats.GetHashKey, sstats)

            End If

        Next dRow


        For Each dRow In dTable.Rows
            sMethodStats = New CAreaAssignCountyMemberGridStats( _
                    String.Format("{0}{1}", dRow.Item("st"), dRow.Item("co")), _
                    CType(dRow.Item("area_id"), Integer), _
                    CType(dRow.Item("member_code"), String), _
                    CType(dRow.Item("grids"), Integer))

            ' Hashtable.Add throws on a duplicate key, so every row must yield a distinct member
            ' key.
            m_StatsHash_MBR.Add(sMethodStats.GetHashKey, sMethodStats)

        Next dRow


    End Sub

    Private Sub REFRESH_VIEW()

        ' The selected county object is kept so the same item can be reselected after the list is
        ' rebuilt; matching is by reference to the m_DATA_COUNTIES object.
        Dim qobjCOSelection As CCounties = Nothing
        If (Me.ListViewCounties.SelectedItems.Count = 1) Then
            qobjCOSelection = CType(Me.ListViewCounties.SelectedItems(0).Tag, CCounties)
        End If

        Me.ListViewCounties.Items.Clear()
        Me.ListViewMemberCodes.Items.Clear()

        ' Without a local area both lists stay empty.
        If (Me.ListBoxLocalArea.SelectedItem Is Nothing = True) Then
            Exit Sub
        End If

        Dim objLocalArea As CCustomer_LocalAreas = CType(Me.ListBoxLocalArea.SelectedItem, CCustomer_LocalAreas)

        Dim objCO As CCounties
        Dim sstats As CAreaAssignLocatorCountyGridStats
        Dim lvItem As ListViewItem
        ' Stays Nothing if no center is selected, and the state comparison below then fails.
        Dim objCenter As CTM_Centers = CType(Me.ComboBoxCenter.SelectedItem, CTM_Centers)
        Dim qlvItem As ListViewItem = Nothing


        Dim bShowAllCOS As Boolean = Me.CheckBoxShowAllCounties.Checked

        Dim szKey As String

        For Each objCO In m_AppData.m_DATA_COUNTIES
            ' Only counties in the selected center's state are listed.
            If (objCenter.m_state = objCO.m_state) = True Then

                ' Built as st, co, a colon and the area id, e.g. "12345:7"; it must match what
                ' GetHashKey returned when the county table was built, or no county shows grids.
                szKey = String.Format("{0}{1}:{2}", objCO.m_st, objCO.m_co, objLocalArea.m_area_id)

                If (m_StatsHash_CO.ContainsKey(szKey) = True) Then

                    sstats = CType(m_StatsHash_CO.Item(szKey), CAreaAssignLocatorCountyGridStats)

                    lvItem = Me.ListViewCounties.Items.Add(sstats.m_nGrids.ToString)
                    lvItem.SubItems.Add(String.Format("{0}, {1}", objCO.m_county, objCO.m_state))
                    lvItem.Tag = objCO

                    If ((qobjCOSelection Is Nothing) = False) Then
                        If (objCO Is qobjCOSelection) Then
                            qlvItem = lvItem
                        End If
                    End If

                    ' With all counties shown, the ones that have grids are tinted to stand out
                    ' from the zero rows.
                    If (bShowAllCOS = True) Then
                        lvItem.BackColor = Color.PowderBlue

                    End If

                ElseIf (bShowAllCOS = True) Then

                    ' Counties without stats appear with a count of 0 only when Show All is
                    ' checked.
                    lvItem = Me.ListViewCounties.Items.Add("0")
                    lvItem.SubItems.Add(String.Format("{0}, {1}", objCO.m_county, objCO.m_state))
                    lvItem.Tag = objCO

                    If ((qobjCOSelection Is Nothing) = False) Then
                        If (objCO Is qobjCOSelection) Then
                            qlvItem = lvItem
                        End If
                    End If


                End If


            End If
        Next


        Me.UpdateUI()


        If ((qlvItem Is Nothing) = False) Then
            ' Selecting raises ListViewCounties_SelectedIndexChanged, which refills the
            ' member-code list for this county.
            qlvItem.Selected = True
        End If


    End Sub

    ''' <summary>
    ''' Edit is enabled only with a local area selected and exactly one county selected.
    ''' </summary>
    Private Sub UpdateUI()
        Dim bEnableToolbar As Boolean = False
        If (Me.ListBoxLocalArea.SelectedItem Is Nothing = False) Then

            If (Me.ListViewCounties.SelectedItems.Count = 1) Then
                bEnableToolbar = True
            End If
        End If

        Me.btnEdit.Enabled = bEnableToolbar


    End Sub

    Private Sub ComboBoxCenter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxCenter.SelectedIndexChanged
        Me.REFRESH_VIEW()
    End Sub


    Private Sub ListBoxLocator_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxLocalArea.SelectedIndexChanged
        Me.REFRESH_VIEW()
    End Sub


    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click

        ' These guards repeat UpdateUI's test because this handler is also called directly from
        ' the double-click handler.
        If (Me.ComboBoxCenter.SelectedItem Is Nothing = True) Then
            Exit Sub
        End If

        If (Me.ListBoxLocalArea.SelectedItem Is Nothing = True) Then
            Exit Sub
        End If

        If (Me.ListViewCounties.SelectedItems.Count <> 1) Then
            Exit Sub
        End If



        Dim objCenter As CTM_Centers = CType(Me.ComboBoxCenter.SelectedItem, CTM_Centers)
        Dim objLocalArea As CCustomer_LocalAreas = CType(Me.ListBoxLocalArea.SelectedItem, CCustomer_LocalAreas)
        Dim lvItem As ListViewItem = Me.ListViewCounties.SelectedItems(0)
        Dim objCounty As CCounties = CType(lvItem.Tag, CCounties)


        '********* Fetch grids 

        Dim szSQL As String = String.Format("EXEC WTM_GET_AreaAssignGrids {0},'{1}','{2}','{3}'", m_AppData.CID, objLocalArea.m_area_id, Replace(objCounty.m_st, "'", "''"), Replace(objCounty.m_co, "'", "''"))

        ' Single quotes in st and co are doubled before they go into the quoted arguments of the
        ' EXEC text.
        Dim myDLG As FormGetData
        Dim myParam As FormGetDataThreadParam = New FormGetDataThreadParam

        myParam.m_AppData = m_AppData
        myParam.m_SQLDS_COMMANDS.Add(szSQL)
        myParam.m_bAsBulk = False


        myDLG = New FormGetData
        myDLG.m_PARAM = myParam
        myDLG.m_szOperationText = "Loading Grid Selection"
        myDLG.ShowDialog(Me)

        Dim bool As Boolean = myDLG.m_bSuccess
        myDLG.Dispose()

        If (bool = False) Then
            MsgBox(String.Format("Error Loading Grid Statistics:{0}{0}{1}", vbCrLf, m_AppData.m_szLastError), MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        ' The grids DataSet is passed to the editor as is.
        Dim myDS As DataSet = CType(myParam.m_SQLDS_COMMANDS_RESULTS(0), DataSet)


        '***** EDIT GRIDS

        Dim dlg As FormAssignmentGridPolyEditor = New FormAssignmentGridPolyEditor

        dlg.m_AppData = m_AppData
        dlg.m_EditTarget = AssignmentEditTarget.AreaAssign
        dlg.m_LOCAL_AREA = objLocalArea
        dlg.m_CENTER = objCenter
        dlg.m_COUNTY = objCounty
        dlg.m_DS_GRIDS = myDS
        ' Modal, so the refresh below runs only after the editor is closed.
        dlg.ShowDialog(Me)

        dlg.Dispose()

        ' Stats are fetched again so counts reflect the edit; if that fetch fails the old
        ' hashtables and view stay as they were.
        If (Me.REFRESH_DATA() = True) Then
            REBUILD_STATS_HASH()
            Me.REFRESH_VIEW()
        End If

        Me.UpdateUI()

    End Sub

    Private Sub ListViewCounties_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewCounties.SelectedIndexChanged

        Me.UpdateUI()
        Me.ListViewMemberCodes.Items.Clear()

        If (Me.ListBoxLocalArea.SelectedItem Is Nothing = True) Then
            Exit Sub
        End If

        ' Member codes are shown only for a single selected county.
        If (Me.ListViewCounties.SelectedItems.Count <> 1) Then
            Exit Sub
        End If


        Dim objLocalArea As CCustomer_LocalAreas = CType(Me.ListBoxLocalArea.SelectedItem, CCustomer_LocalAreas)
        Dim lvItem As ListViewItem = Me.ListViewCounties.SelectedItems(0)
        Dim objCounty As CCounties = CType(lvItem.Tag, CCounties)
        ' Built the same way as m_szFIPS in REBUILD_STATS_HASH so the two can be compared.
        Dim szFIPS As String = String.Format("{0}{1}", objCounty.m_st, objCounty.m_co)

        Dim sStats As CAreaAssignCountyMemberGridStats
        Dim de As DictionaryEntry

        ' Hashtable enumeration order is not defined, so member-code rows appear in no set order.
        For Each de In m_StatsHash_MBR
            sStats = CType(de.Value, CAreaAssignCountyMemberGridStats)
            If (sStats.m_szFIPS = szFIPS) Then
                If (sStats.m_nAreaID = objLocalArea.m_area_id) Then
                    lvItem = Me.ListViewMemberCodes.Items.Add(sStats.m_nGrids.ToString)
                    lvItem.SubItems.Add(sStats.m_szMemberCode)

                    ' The "*" member code is shown as matching any member code instead of being
                    ' looked up.
                    If (sStats.m_szMemberCode = "*") Then
                        lvItem.SubItems.Add("< Any Member Code >")
                    Else
                        lvItem.SubItems.Add(m_AppData.GET_MEMBER_CODE_DESC(sStats.m_szMemberCode))
                    End If

                End If

            End If
        Next


    End Sub

    Private Sub ListViewCounties_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewCounties.DoubleClick
        Me.UpdateUI()
        ' The button's enabled state serves as the test for whether an edit can start.
        If (Me.btnEdit.Enabled = True) Then
            btnEdit_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub CheckBoxShowAllCounties_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxShowAllCounties.CheckedChanged
        Me.REFRESH_VIEW()
    End Sub

End Class
