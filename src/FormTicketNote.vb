Option Explicit On 
Option Strict On

''' <summary>
''' A dialog for adding or editing a ticket note. When OK closes it, Closing trims and validates the
''' text, posts a copy of the note through POST_NOTE, and copies the updated fields back into m_NOTE
''' only after posting succeeds. Blank text or any error cancels the close, so the user can retry.
''' POST_NOTE chooses the insert or update procedure by m_Mode and runs it through the modal
''' FormGetData form. It then reads result_code, result_text, id and time from the first returned
''' row.
''' </summary>
Public Class FormTicketNote
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Callers set these fields before showing; Load reads m_NOTE, so it must be set even when
    ''' adding a new note.
    ''' </summary>
    Public m_Mode As DialogMode = DialogMode.ModeAddNew
    Public m_AppData As AppData = Nothing
    Public m_NOTE As CTicket_Notes = Nothing

    Private Sub FormTicketNote_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtNote.Text = m_NOTE.m_ticket_note
    End Sub

    Private Sub FormTicketNote_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Any result other than OK closes without validating or posting.
        If Me.DialogResult <> DialogResult.OK Then
            Exit Sub
        End If

        Dim sNote As String = txtNote.Text.Trim()
        If sNote.Length = 0 Then
            MsgBox("Note cannot be blank.", MsgBoxStyle.Information)
            e.Cancel = True
            Exit Sub
        End If


        ' Posting works on a copy, so m_NOTE stays unchanged when POST_NOTE throws.
        Dim TN As New CTicket_Notes(m_NOTE)
        TN.m_ticket_note = sNote
        Try
            If POST_NOTE(TN) Then
                m_NOTE.CopyFrom(TN)
            End If
        Catch ex As Exception
            MsgBox(String.Format("Error posting note:{0}{0}{1}", vbCrLf, ex.Message), MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
            e.Cancel = True
        End Try
    End Sub

    Private Function POST_NOTE(ByRef TN As CTicket_Notes) As Boolean
        Dim SQL As String = ""
        Select Case m_Mode
            Case DialogMode.ModeAddNew
                ' Single quotes are doubled because these values are embedded in quoted SQL string
                ' literals.
                SQL = String.Format("EXEC WTM_Ticket_Notes_INSERT {0}, '{1}', {2}, {3}, '{4}'", m_AppData.CID, m_AppData.ServerUsername.Replace("'", "''"), TN.m_cid, TN.m_tid, TN.m_ticket_note.Replace("'", "''"))
            Case DialogMode.ModeEditExisting
                SQL = String.Format("EXEC WTM_Ticket_Notes_UPDATE {0}, '{1}', {2}, {3}, {4}, '{5}'", m_AppData.CID, m_AppData.ServerUsername.Replace("'", "''"), TN.m_id, TN.m_cid, TN.m_tid, TN.m_ticket_note.Replace("'", "''"))
        End Select


        Dim w As New FormGetDataThreadParam
            w.m_AppData = m_AppData
            w.m_bAsBulk = False
            w.m_SQLDS_COMMANDS.Add(SQL)
        Dim f As New WebTMS.FormGetData()
        f.m_PARAM = w
        f.m_szOperationText = String.Format("{0} Note", IIf(m_Mode = DialogMode.ModeAddNew, "Posting", "Updating"))
        f.ShowDialog(Me)
        ' The data form's last error is raised, which Closing shows before cancelling the close.
        If f.m_bSuccess = False Then
            w.Dispose()
            f.Dispose()
            Throw New Exception(f.m_szLastError)
        End If
        ' Expects the first table of the first command's result to hold at least one row with
        ' result_code, result_text, id and time columns.
        Dim theSqlDs As System.Data.DataSet = CType(w.m_SQLDS_COMMANDS_RESULTS(0), System.Data.DataSet)
        Dim theTbl As System.Data.DataTable = theSqlDs.Tables(0)
        Dim R As System.Data.DataRow = theTbl.Rows(0)
        Dim nResultCode As Integer = CInt(R.Item("result_code"))
        Dim szResultText As String = CStr(R.Item("result_text"))

        Dim theID As Integer = CInt(R.Item("id"))
        Dim theTime As Date = CDate(R.Item("time"))
        w.Dispose()
        f.Dispose()

        ' A result code of 0 means the server rejected the change; its result text becomes the
        ' exception message.
        If nResultCode = 0 Then
            Throw New Exception(szResultText)
        End If

        ' For a new note, the id and creation time come from the server and the updated fields
        ' mirror the created ones. For an edit, only the updated time and user change.
        Select Case m_Mode
            Case DialogMode.ModeAddNew
                TN.m_id = theID
                TN.m_created = theTime
                TN.m_created_by = m_AppData.ServerUsername
                TN.m_updated = TN.m_created
                TN.m_updated_by = TN.m_created_by
            Case DialogMode.ModeEditExisting
                TN.m_updated = theTime
                TN.m_updated_by = m_AppData.ServerUsername
        End Select

        Return True
    End Function
End Class
