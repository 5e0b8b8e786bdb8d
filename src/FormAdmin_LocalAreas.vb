Option Strict On
Option Explicit On 

Imports System
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Lists the customer's local areas from the shared application data and lets the user add, edit or
''' delete them through a modal editor dialog and a stored-procedure call, recording whether
''' anything changed.
''' </summary>
Public Class FormAdmin_LocalAreas
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

#Region "Public Member Data"
    ''' <summary>
    ''' Must be assigned before the form loads, because loading reads its local-area collection and
    ''' adding reads the customer id from it.
    ''' </summary>
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' Set True after any successful add, edit or delete and never reset by this form, so the
    ''' caller can read it once the form closes.
    ''' </summary>
    Public m_bDataModified As Boolean = False     ' tracking modified Local Areas data during this session.. 
#End Region

#Region "Form Init, Load, Unload"

    ''' <summary>
    ''' The order matters: columns must exist before rows are added, and the count label and button
    ''' states are derived from the filled list.
    ''' </summary>
    Private Sub FormAdmin_LocalAreas_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		INIT_FORM()
		RefreshAreasList()
		UpdateUI()
	End Sub

	Private Sub INIT_FORM()

        ListViewLocalAreas.Columns.Add("Local Area", 80, HorizontalAlignment.Left)
        ListViewLocalAreas.Columns.Add("Description", 80, HorizontalAlignment.Left)
        ListViewLocalAreas.Columns.Add("Created", 80, HorizontalAlignment.Left)
	End Sub

	''' <summary>
	''' Rebuilds every row from the collection between BeginUpdate and EndUpdate so the list redraws
	''' once; each row's Tag holds the area object itself, which the edit and delete handlers read
	''' back.
	''' </summary>
	Private Sub RefreshAreasList()
		ListViewLocalAreas.BeginUpdate()
		ListViewLocalAreas.Items.Clear()

		Dim LVI As ListViewItem
		For Each CCLA As CCustomer_LocalAreas In m_AppData.m_DATA_CUSTOMER_LOCAL_AREAS
            ' Entries whose area id is 0 are never shown and are not counted in the header.
            If (CCLA.m_area_id = 0) Then Continue For
			LVI = ListViewLocalAreas.Items.Add(CCLA.m_name)
			LVI.SubItems.Add(CCLA.m_description)
			' The Created column joins the creation date, formatted as month/day/year, with the
			' name of the user who created the area.
			LVI.SubItems.Add(String.Format("{0} by {1}", CCLA.m_created.ToString("MM/dd/yyyy"), CCLA.m_created_by))
			LVI.Tag = CCLA
		Next CCLA

        ' Column widths are fitted after the rows are in, so they match the current content.
        CMUtility.ResizeListViewColumnsToFit(ListViewLocalAreas)
		ListViewLocalAreas.EndUpdate()

	End Sub

	''' <summary>
	''' Edit and Delete are enabled only when exactly one row is selected, which matches the guard
	''' at the top of their handlers.
	''' </summary>
	Private Sub UpdateUI()

		' Updates header with count of local areas
		Dim iCount As Integer = ListViewLocalAreas.Items.Count
        Select Case iCount
            Case 0 : Me.Label_MEMBER_COUNT.Text = "No Local Areas"
            Case 1 : Me.Label_MEMBER_COUNT.Text = "1 Local Area"
            Case Else : Me.Label_MEMBER_COUNT.Text = String.Format("{0} Local Areas", iCount)
        End Select
		Dim bSelectedItem As Boolean = (ListViewLocalAreas.SelectedItems.Count = 1)
        Me.btnEdit.Enabled = bSelectedItem
        Me.btnDelete.Enabled = bSelectedItem
	End Sub

	Private Sub ListViewLocalAreas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewLocalAreas.SelectedIndexChanged
		UpdateUI()
	End Sub

	Private Sub ListViewLocalAreas_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewLocalAreas.DoubleClick
		UpdateUI()
        ' The refresh just above runs first, so the editor opens only when a single row is
        ' selected.
        If (Me.btnEdit.Enabled) Then btnEdit_Click(Nothing, Nothing)
	End Sub

	Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click

		'---------------------------------------------------------------------
		' Create a new Local Area object, populate it with some default
		' data from m_AppData and launch the Local Area Editor Dialog.
		'---------------------------------------------------------------------
        Dim CCLA As New CCustomer_LocalAreas
		' The new area starts with only the customer id, and the editor in add mode receives it.
		' On OK the list is rebuilt from the collection rather than from this object.
		CCLA.m_cid = m_AppData.CID

        Dim dlg As New FormAdmin_LocalAreaEdit
		dlg.m_AppData = Me.m_AppData
		dlg.m_CCLA = CCLA
        dlg.m_MODE = DialogMode.ModeAddNew
		Dim res As DialogResult = dlg.ShowDialog(Me)
		dlg.Dispose()

		If (res = Windows.Forms.DialogResult.OK) Then
			RefreshAreasList()
			m_bDataModified = True
		End If
		UpdateUI()
	End Sub

	Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click

		If (ListViewLocalAreas.SelectedItems.Count <> 1) Then Exit Sub

		Dim LVI As ListViewItem = ListViewLocalAreas.SelectedItems.Item(0)
        Dim CCLA As CCustomer_LocalAreas = CType(LVI.Tag, CCustomer_LocalAreas)

        Dim dlg As New FormAdmin_LocalAreaEdit
        dlg.m_AppData = Me.m_AppData
        ' The editor works on a copy, so cancelling leaves the listed object untouched. Only on OK
        ' are the changes copied back into the original held in the row's Tag.
        dlg.m_CCLA = New CCustomer_LocalAreas(CCLA)
        dlg.m_MODE = DialogMode.ModeEditExisting
        Dim res As DialogResult = dlg.ShowDialog(Me)
        If (res = Windows.Forms.DialogResult.OK) Then
            CCLA.CopyFrom(dlg.m_CCLA)
            RefreshAreasList()
            m_bDataModified = True
        End If
        dlg.Dispose()

		UpdateUI()
	End Sub

	Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        If (ListViewLocalAreas.SelectedItems.Count <> 1) Then Exit Sub

		Dim LVI As ListViewItem = ListViewLocalAreas.SelectedItems.Item(0)
        Dim CCLA As CCustomer_LocalAreas = CType(LVI.Tag, CCustomer_LocalAreas)

        Dim sMsg As String = String.Format("Delete Local Area {0}?", CCLA.m_name)
		Dim dlgResult As MsgBoxResult = MsgBox(sMsg, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question)

		If (dlgResult = MsgBoxResult.Ok) Then

			Dim sProcName As String = "Deleting Local Area"
            ' The stored procedure receives the customer id, the quoted server user name and the
            ' area's own delete values, all formatted directly into the command text.
            Dim sSQL As String = String.Format("EXEC WTM_CustomerLocalAreas_DELETE {0}, '{1}', {2}", m_AppData.CID, m_AppData.ServerUsername, CCLA.GET_SQL_VALUES_FOR_DELETE)
			Dim sReply As String
			Dim success As Boolean = m_AppData.WTM_EXEC(sSQL, False, sProcName, Me, sReply)

			If (success) Then
				' The row and the in-memory area are removed only after the database call reports
				' success. On failure both stay, and the reply text is shown instead.
				ListViewLocalAreas.Items.Remove(LVI)
				m_AppData.REMOVE_CUSTOMER_LOCAL_AREA(CCLA)
				m_bDataModified = True
			Else
				MsgBox(String.Format("Operation Failed:{0}{0}{1}", vbCrLf, sReply), MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
			End If
		End If
		UpdateUI()
	End Sub

#End Region


End Class
