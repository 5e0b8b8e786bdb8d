Option Strict On
Option Explicit On 

Imports System
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms

Public Class FormAdmin_LocalAreaEdit
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

#Region "Public Member Data"
    Public m_AppData As AppData = Nothing
    Public m_CCLA As CCustomer_LocalAreas = Nothing

    Public m_MODE As DialogMode = DialogMode.ModeAddNew

#End Region

#Region "Form Init, Load, Unload"

    Private Sub FormAdmin_MemberEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		INIT_FORM_DATA()
	End Sub

	Private Sub INIT_FORM_DATA()
        Me.txtName.Text = m_CCLA.m_name
        Me.txtDescription.Text = m_CCLA.m_description

        If (m_MODE = DialogMode.ModeEditExisting) Then Me.Text = String.Format("Edit Local Area: {0}", m_CCLA.m_name) _
        Else Me.Text = "Add New Local Area"

	End Sub
	Private Sub FormAdmin_MemberEdit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		' validate changes & post changes to database server
		If (Me.DialogResult <> Windows.Forms.DialogResult.OK) Then Exit Sub
		If (GET_FORM_DATA() = False) Then e.Cancel = True : Exit Sub
		If (POST_FORM_DATA() = False) Then e.Cancel = True : Exit Sub
	End Sub

	Private Function GET_FORM_DATA() As Boolean
		' updates m_CCLA with form data, returns False if problem with validating input

        If (m_MODE = DialogMode.ModeAddNew) Then m_CCLA.m_cid = m_AppData.CID

        m_CCLA.m_name = Me.txtName.Text.Trim
        If (m_CCLA.m_name.Length = 0) Then MsgBox("Please enter a name for the Local Area.", MsgBoxStyle.Information) : Return False
        m_CCLA.m_description = Me.txtDescription.Text.Trim
        If (m_CCLA.m_description.Length = 0) Then MsgBox("Please enter a description for the Local Area.", MsgBoxStyle.Information) : Return False

		Return True		' success

	End Function

	Private Function POST_FORM_DATA() As Boolean		' post changes to database server
		Dim success As Boolean
        Dim sProcName As String
        Dim sSQL As String
        Dim sReply As String

        If (m_MODE = DialogMode.ModeAddNew) Then
            '----------------------------------------------------------------------
            ' Insert new Customer Local Area
            '----------------------------------------------------------------------
            ' ********************************************
            ' WTM_CustomerLocalAreas_INSERT : INPUT Parameters
            '   @CID			    INT
            '   @LOGIN_ID	        CHAR(10)	    -- Login performing the INSERT
            '   @CREATED            DATETIME
            '	@NAME				CHAR(30)
            '	@DESCRIPTION		CHAR(255)
            '   OUTPUT
            '	@NEW_ID [INT]                   -- Output New Row PK ID
            '   @LOCAL_AREA_ID     [INT]        -- ... LOCAL_AREAS.ID
            ' ********************************************
            sProcName = "Adding Local Area"
            sSQL = String.Format("EXEC WTM_CustomerLocalAreas_INSERT {0}, '{1}', {2}", m_AppData.CID, m_AppData.ServerUsername, m_CCLA.GET_SQL_VALUES_FOR_INSERT)
            Dim NewRowId As Integer = Nothing
            Dim LocalAreaId As Integer = Nothing
            success = m_AppData.WTM_EXEC_RET_ID_ID2(sSQL, False, sProcName, Me, NewRowId, LocalAreaId, sReply)
            If (success) Then
                m_CCLA.m_id = NewRowId
                m_CCLA.m_area_id = LocalAreaId
                m_CCLA.m_created = Now
                m_CCLA.m_created_by = m_AppData.ServerUsername
                m_AppData.m_DATA_CUSTOMER_LOCAL_AREAS.Add(m_CCLA)
            End If
        Else

            '----------------------------------------------------------------------
            ' Update existing Customer Local Area
            '----------------------------------------------------------------------
            ' ********************************************
            ' WTM_CustomerLocalAreas_UPDATE : INPUT Parameters
            '   @CID			    INT
            '   @LOGIN_ID	        CHAR(10)	    -- Login performing the UPDATE
            '   @ID				    INT             -- CUSTOMER_LOCAL_AREAS.ID
            '   @LOCAL_AREA_ID      INT             -- ... LOCAL_AREAS.ID
            '   @CREATED            DATETIME
            '	@NAME				CHAR(30)
            '	@DESCRIPTION		CHAR(255)
            ' ********************************************
            sProcName = "Updating Local Area"
            sSQL = String.Format("EXEC WTM_CustomerLocalAreas_UPDATE {0}, '{1}', {2}", m_AppData.CID, m_AppData.ServerUsername, m_CCLA.GET_SQL_VALUES_FOR_UPDATE)
            success = m_AppData.WTM_EXEC(sSQL, False, sProcName, Me, sReply)
        End If

		If (success = False) Then
            MsgBox(String.Format("Operation Failed:{0}{0}{1}", vbCrLf, sReply), MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
			Return False
		End If

		Return True		' success

	End Function

#End Region

End Class
