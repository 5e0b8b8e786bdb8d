Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Math
Imports System.Web
Imports System.Windows.Forms

Partial Public Class FormViewTicket_IR
    Inherits System.Windows.Forms.Form

    '* Ticket Form with IR Context

    Private Enum MapMode
        Mode_Move = 1
        Mode_NearPoint = 2
        Mode_PlaceID = 3
        Mode_InterGet = 4
        Mode_Measure = 5
        Mode_Bullseye = 6
    End Enum

#Region "Form Events"

    Private Sub ListViewAttachments_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewAttachments.SelectedIndexChanged
        UpdateUI()
    End Sub

    Private Sub ListViewAttachments_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewAttachments.DoubleClick
        UpdateUI()
        If btnAttachmentDownload.Enabled Then
            btnAttachmentDownload_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub ListViewAttachments_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ListViewAttachments.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 32 Then
            UpdateUI()
            If btnAttachmentDownload.Enabled Then
                btnAttachmentDownload_Click(Nothing, Nothing)
            End If
        End If
    End Sub

    Private Sub btnAttachmentDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAttachmentDownload.Click

        Dim lvw As ListViewItem
        Dim ta As CTicket_Attachments
        Dim theFullLocalPath As String
        Dim dlgSaveFile As SaveFileDialog
        Dim frmDownload As FormTicketAttachmentDownload

        If ListViewAttachments.SelectedItems.Count <> 1 Then Exit Sub

        lvw = ListViewAttachments.SelectedItems.Item(0)

        ta = lvw.Tag
        theFullLocalPath = ta.m_client_filename

        dlgSaveFile = New SaveFileDialog
        dlgSaveFile.Filter = "All Files (*.*)|*.*"
        dlgSaveFile.FilterIndex = 1
        dlgSaveFile.RestoreDirectory = True
        dlgSaveFile.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        dlgSaveFile.Title = "Save Attachment"
        dlgSaveFile.OverwritePrompt = True
        dlgSaveFile.AddExtension = True
        dlgSaveFile.FileName = theFullLocalPath
        If dlgSaveFile.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then
            dlgSaveFile.Dispose()
            dlgSaveFile = Nothing
            Exit Sub
        End If
        theFullLocalPath = dlgSaveFile.FileName
        dlgSaveFile.Dispose()
        dlgSaveFile = Nothing

        frmDownload = New FormTicketAttachmentDownload
        frmDownload.m_AppData = m_AppData
        frmDownload.m_bArchive = m_bArchive
        frmDownload.m_TA = ta
        frmDownload.m_szFilename = theFullLocalPath
        frmDownload.ShowDialog(Me)

        frmDownload.Dispose()
        frmDownload = Nothing

    End Sub

    Private Sub btnAttachmentAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAttachmentAdd.Click
        Dim dlgOpenFile As New OpenFileDialog
        dlgOpenFile.Filter = "All Files (*.*)|*.*"
        dlgOpenFile.Multiselect = True
        dlgOpenFile.RestoreDirectory = True
        dlgOpenFile.Title = "Add Attachment"
        Dim dr As DialogResult = dlgOpenFile.ShowDialog(Me)
        Dim aszFiles() As String = dlgOpenFile.FileNames
        dlgOpenFile.Dispose()
        If dr <> DialogResult.OK Then Exit Sub

        ' With "apply to rest" checked, the later files take the name and comment given for this
        ' one without asking again.
        Dim bApplyToRest As Boolean = False
        For i As Integer = 0 To aszFiles.Length - 1
            Dim FI As New IO.FileInfo(aszFiles(i))
            Dim TA As CTicket_Attachments = NEW_QUEUED_ATTACHMENT("FILE", FI.Name)
            TA.m_mimetype = CMUtility.GetMimeType(FI.Extension)
            TA.m_length = CInt(FI.Length)
            If bApplyToRest Then
                TA.m_filename = m_szTemp_AttachmentAddApplyToRest_Name
                TA.m_comment = m_szTemp_AttachmentAddApplyToRest_Comment
            Else
                Dim frm As New FormTicketAttachmentAdd
                frm.m_TA = TA
                frm.m_bShowOptionApplyToRest = (i < aszFiles.Length - 1)
                dr = frm.ShowDialog(Me)
                bApplyToRest = frm.m_bApplyToRest
                frm.Dispose()
                If dr <> DialogResult.OK Then Continue For
                m_szTemp_AttachmentAddApplyToRest_Name = TA.m_filename
                m_szTemp_AttachmentAddApplyToRest_Comment = TA.m_comment
            End If
            If Not m_AppData.QueueFileAttachment(FI, TA) Then
                MsgBox("Error adding attachment to queue:" & vbCrLf & vbCrLf & m_AppData.m_szLastError, MsgBoxStyle.Exclamation)
            End If
        Next
        REFRESH_LIST_VIEW_ATTACHMENTS()
        UpdateUI()
    End Sub

    Private Sub btnSketchAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSketchAdd.Click
        Dim frmSketch As New FormQuickSketch
        If frmSketch.ShowDialog(Me) = DialogResult.OK Then
            Dim TA As CTicket_Attachments = NEW_QUEUED_ATTACHMENT("SKETCH", "sketch.png")
            TA.m_filename = ""
            Dim frm As New FormTicketAttachmentAdd
            frm.m_TA = TA
            If frm.ShowDialog(Me) = DialogResult.OK Then
                If Not m_AppData.QueueSketchAttachment(frmSketch.m_Image, TA) Then
                    MsgBox("Error adding sketch to queue:" & vbCrLf & vbCrLf & m_AppData.m_szLastError, MsgBoxStyle.Exclamation)
                End If
            End If
            frm.Dispose()
            frmSketch.m_Image.Dispose()
        End If
        frmSketch.Dispose()
        REFRESH_LIST_VIEW_ATTACHMENTS()
        UpdateUI()
    End Sub

    ''' <summary>
    ''' A queue entry for this ticket, posted by the current user now.
    ''' </summary>
    Private Function NEW_QUEUED_ATTACHMENT(ByVal szType As String, ByVal szClientFilename As String) As CTicket_Attachments
        Dim DR_TICK As DataRow = m_DS_TicketData.Tables(ViewTicketDataSetTable.Ticket).Rows(0)
        Dim TA As New CTicket_Attachments
        TA.m_cid = m_AppData.CID
        TA.m_tid = CInt(DR_TICK("tid"))
        TA.m_ticket = CStr(DR_TICK("ticket"))
        TA.m_revision = CStr(DR_TICK("revision"))
        TA.m_account = m_AppData.ServerUsername
        TA.m_queued = Now
        TA.m_client_filename = szClientFilename
        TA.m_filename = szClientFilename
        TA.m_filetype = IO.Path.GetExtension(szClientFilename)
        TA.m_attachment_type = szType
        Return TA
    End Function

    Private Sub ListViewNotes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewNotes.SelectedIndexChanged
        If ListViewNotes.SelectedItems.Count = 1 Then
            txtNote.Text = CType(ListViewNotes.SelectedItems(0).Tag, CTicket_Notes).m_ticket_note
        Else
            txtNote.Text = "(Select a note)"
        End If
        UpdateUI()
    End Sub

    Private Sub btnNoteNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNoteNew.Click, btnNoteEdit.Click
        If Not m_AppData.ONLINE Then
            m_AppData.WarnOffline()
            Exit Sub
        End If
        Dim frm As New FormTicketNote
        frm.m_AppData = m_AppData
        If sender Is btnNoteNew Then
            ' Load shows m_NOTE's text, so a new note starts as an empty note of this ticket.
            frm.m_Mode = DialogMode.ModeAddNew
            frm.m_NOTE = New CTicket_Notes()
            frm.m_NOTE.m_cid = m_AppData.CID
            frm.m_NOTE.m_tid = CInt(m_DR_Ticket("tid"))
        Else
            If ListViewNotes.SelectedItems.Count <> 1 Then Exit Sub
            frm.m_Mode = DialogMode.ModeEditExisting
            frm.m_NOTE = CType(ListViewNotes.SelectedItems(0).Tag, CTicket_Notes)
        End If
        Dim dr As DialogResult = frm.ShowDialog(Me)
        frm.Dispose()
        If dr = DialogResult.OK Then HELPER_RefreshNotes()
    End Sub

    Private Sub btnNoteDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNoteDelete.Click
        If Not m_AppData.ONLINE Then
            m_AppData.WarnOffline()
            Exit Sub
        End If
        If ListViewNotes.SelectedItems.Count <> 1 Then Exit Sub
        Dim TN As CTicket_Notes = CType(ListViewNotes.SelectedItems(0).Tag, CTicket_Notes)
        If MsgBox("Delete the selected note?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Nothing) <> MsgBoxResult.Ok Then Exit Sub

        Dim sError As String = ""
        Dim sSQL As String = String.Format("EXEC WTM_Ticket_Notes_DELETE {0}, '{1}', {2}, {3}, {4}", _
            m_AppData.CID, m_AppData.ServerUsername.Replace("'", "''"), TN.m_id, TN.m_cid, TN.m_tid)
        If m_AppData.WTM_EXEC(sSQL, False, "Deleting Note", Me, sError) Then
            HELPER_RefreshNotes()
        Else
            MsgBox(String.Format("Operation Failed:{0}{0}{1}", ControlChars.NewLine, sError), MsgBoxStyle.Exclamation, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Reloads the ticket after a note change, so the notes list and the history show the server's
    ''' rows.
    ''' </summary>
    Private Sub HELPER_RefreshNotes()
        If REFRESH_FORM_DATASET() = False Then
            Me.Close()
            Exit Sub
        End If
        REFRESH_FORM_DATA_VIEW()
        UpdateUI()
    End Sub

#End Region

#Region "Ticket Responses Tab"

    Private Sub ListViewRevisions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewRevisions.SelectedIndexChanged

        Dim lvw As ListViewItem
        Dim theRevision As DataRow
        Dim theTid As Integer
        Dim theTable As DataTable
        Dim theResponse As DataRow
        Dim c As ColumnHeader

        ListViewRevisionResponses.Items.Clear()
        If ListViewRevisions.SelectedItems.Count = 0 Then Exit Sub

        lvw = ListViewRevisions.SelectedItems.Item(0)
        theRevision = lvw.Tag
        theTid = CInt(theRevision("tid"))

        theTable = m_DS_TicketData.Tables(ViewTicketDataSetTable.Related_Ticket_Responses)
        For Each theResponse In theTable.Rows
            If (theTid = CInt(theResponse("tid"))) Then
                lvw = ListViewRevisionResponses.Items.Add(CStr(theResponse("member_code")))
                lvw.SubItems.Add(CStr(theResponse("stage")))
                lvw.SubItems.Add(CStr(theResponse("locator")))
                lvw.SubItems.Add(CStr(theResponse("response_code")))
                lvw.SubItems.Add(String.Format("{0} by {1}", CType(theResponse("updated"), Date).ToString("g"), CType(theResponse("updated_by"), String)))
                lvw.Tag = theResponse
            End If
        Next theResponse
        If ListViewRevisionResponses.Items.Count > 0 Then
            ListViewRevisionResponses.Items(0).Selected = True
            For Each c In ListViewRevisionResponses.Columns
                c.Width = -2 ' Same as AUTO
            Next c
        End If
    End Sub

    Private Sub ListViewRevisionResponses_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewRevisionResponses.SelectedIndexChanged
        If TabControlResponses.SelectedTab Is TabPage_Responses_Revisions Then
            If ListViewRevisionResponses.SelectedItems.Count = 1 Then
                Dim lvw As ListViewItem
                Dim theResponse As DataRow
                lvw = ListViewRevisionResponses.SelectedItems.Item(0)
                theResponse = lvw.Tag
                REFRESH_SELECTED_RESPONSE(theResponse)
            Else
                REFRESH_SELECTED_RESPONSE(Nothing)
            End If
            UpdateUI()
        End If
    End Sub

#End Region

    Private Sub TabControlResponses_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControlResponses.SelectedIndexChanged
        If TabControlResponses.SelectedTab Is TabPage_Responses2 Then
            ' Resync code between Responses & Revision tab
            ListViewResponses_SelectedIndexChanged(Nothing, Nothing)
        Else
            ' Revisions Tab
            '  Resync code between Responses & Revision tab
            ListViewRevisionResponses_SelectedIndexChanged(Nothing, Nothing)
        End If
    End Sub

End Class
