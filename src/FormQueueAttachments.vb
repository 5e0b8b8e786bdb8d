' Shows the queued ticket attachments in a list view, tags each item with its CTicket_Attachments
' record, and lets the user upload, remove or edit them. On load the form adds the columns, fills
' the list from m_AppData and selects the first item. UpdateUI then keeps the thumbnail, queue ID
' label and buttons in step with the selection. m_AppData must be set before the form loads,
' because the fill and the upload dialog both use it. Remove deletes the item's three queue files,
' Edit rewrites its info file, and closing disposes every listed thumbnail.
Imports system.ComponentModel
Imports system.IO

Public Class FormQueueAttachments
    ''' <summary>
    ''' The caller must assign this before showing the form; it is also handed on to the upload
    ''' dialog.
    ''' </summary>
    Public m_AppData As WebTMS.AppData = Nothing
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Private Sub FormQueueAttachments_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitControls()
        REFRESH_LIST_VIEW_ATTACHMENTS()
        ' Selecting item 0 raises SelectedIndexChanged and so UpdateUI; the explicit call below
        ' still covers an empty list.
        If ListViewAttachments.Items.Count > 0 Then
            ListViewAttachments.Items(0).Selected = True
        End If
        UpdateUI()
    End Sub
    ''' <summary>
    ''' Thumbnails belong to the tagged records, so each one is disposed here, including any image
    ''' the picture box is showing.
    ''' </summary>
    Private Sub FormQueueAttachments_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        For Each lvi As ListViewItem In ListViewAttachments.Items
            Dim TA As CTicket_Attachments = CType(lvi.Tag, CTicket_Attachments)
            If TA.m_thumbnail IsNot Nothing Then
                TA.m_thumbnail.Dispose()
                TA.m_thumbnail = Nothing
            End If
        Next
    End Sub
    Private Sub UpdateUI()
        Dim TA As CTicket_Attachments = Nothing
        If ListViewAttachments.SelectedItems.Count = 1 Then
            TA = CType(ListViewAttachments.SelectedItems(0).Tag, CTicket_Attachments)
            PictureBoxAttachmentThumbnail.Image = TA.m_thumbnail
            PictureBoxAttachmentThumbnail.Invalidate()
            ' The queue ID is the text after the last underscore of the info path, with ".info"
            ' removed: "...\q_1234.info" gives "1234". With no underscore, LastIndexOf returns -1
            ' and the whole path is kept.
            Label_QueueID.Text = TA.m_szLOCAL_FileQ_info.Substring(TA.m_szLOCAL_FileQ_info.LastIndexOf("_") + 1).Replace(".info", "")
            btnRemove.Enabled = True
            btnEdit.Enabled = True
        Else
            PictureBoxAttachmentThumbnail.Image = Nothing
            PictureBoxAttachmentThumbnail.Invalidate()
            btnRemove.Enabled = False
            btnEdit.Enabled = False
            Label_QueueID.Text = ""
        End If
        ' Upload depends only on the queue holding any item, not on the selection.
        btnUpload.Enabled = ListViewAttachments.Items.Count > 0
    End Sub
    Private Sub InitControls()
        'ListView
        ListViewAttachments.Columns.Add("Ticket-Revision", 80, HorizontalAlignment.Left)
        ListViewAttachments.Columns.Add("Date", 80, HorizontalAlignment.Left)
        ListViewAttachments.Columns.Add("Account", 80, HorizontalAlignment.Left)
        ListViewAttachments.Columns.Add("Type", 80, HorizontalAlignment.Left)
        ListViewAttachments.Columns.Add("Size", 80, HorizontalAlignment.Left)
        ListViewAttachments.Columns.Add("Name", 80, HorizontalAlignment.Left)
        ListViewAttachments.Columns.Add("Comment", 80, HorizontalAlignment.Left)
        ListViewAttachments.Columns.Add("Last Error", 80, HorizontalAlignment.Left)
    End Sub
    ''' <summary>
    ''' Subitems are added in column order, and btnEdit_Click relies on Name and Comment being
    ''' subitems 5 and 6.
    ''' </summary>
    Private Sub REFRESH_LIST_VIEW_ATTACHMENTS()
        Dim lvi As ListViewItem = Nothing
        ListViewAttachments.Items.Clear()
        Dim aTAs As ArrayList = m_AppData.QueueFileAttachment_GetQ("", True)
        For Each TA As CTicket_Attachments In aTAs
            lvi = ListViewAttachments.Items.Add(TA.m_ticket + "-" + TA.m_revision)
            lvi.SubItems.Add(TA.m_posted.ToString("MM/dd/yyyy hh:mm tt"))
            lvi.SubItems.Add(TA.m_account.ToUpper)
            lvi.SubItems.Add(TA.m_mimetype)
            lvi.SubItems.Add(HelperFunc.GetSizeDescription(TA.m_length))
            lvi.SubItems.Add(TA.m_filename)
            lvi.SubItems.Add(TA.m_comment)
            lvi.Tag = TA
        Next
        ' autoresize the columns to fit the text being displayed
        CMUtility.ResizeListViewColumnsToFit(ListViewAttachments)
    End Sub
    Private Sub ListViewAttachments_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewAttachments.SelectedIndexChanged
        UpdateUI()
    End Sub
    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        Dim frm As New FormQueueAttachmentsUpload
        frm.m_AppData = m_AppData
        frm.ShowDialog(Me)
        frm.Dispose()
        ' The list is rebuilt from the queue so it matches the queue's state once the dialog has
        ' closed.
        REFRESH_LIST_VIEW_ATTACHMENTS()
        UpdateUI()
    End Sub
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If ListViewAttachments.SelectedItems.Count <> 1 Then
            Return
        End If
        Dim lvi As ListViewItem = ListViewAttachments.SelectedItems(0)
        Dim TA As CTicket_Attachments = CType(lvi.Tag, CTicket_Attachments)
        If MsgBoxResult.Cancel = MsgBox("Remove attachment from queue?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question) Then
            Return
        End If
        Try
            ' The files are deleted in the order bin, info, thumb. If one delete throws, the later
            ' files and the list item remain and the error is shown.
            System.IO.File.Delete(TA.m_szLOCAL_FileQ_bin)
            System.IO.File.Delete(TA.m_szLOCAL_FileQ_info)
            System.IO.File.Delete(TA.m_szLOCAL_FileQ_thumb)
            ' The item leaves the list before its thumbnail is disposed, so the list no longer
            ' reaches the record.
            ListViewAttachments.Items.Remove(lvi)
            If TA.m_thumbnail IsNot Nothing Then
                TA.m_thumbnail.Dispose()
            End If
            TA.m_thumbnail = Nothing
            TA = Nothing
        Catch ex As Exception
            MsgBox("Error removing attachment:" + ControlChars.CrLf + ControlChars.CrLf + ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Error")
            Return
        End Try
    End Sub
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If ListViewAttachments.SelectedItems.Count <> 1 Then
            Return
        End If
        Dim lvi As ListViewItem = ListViewAttachments.SelectedItems(0)
        Dim TA As CTicket_Attachments = CType(lvi.Tag, CTicket_Attachments)
        Dim frm As New FormTicketAttachmentAdd
        frm.m_bShowOptionApplyToRest = False
        ' The dialog edits TA in place; on OK the Name and Comment cells are refreshed from it.
        frm.m_TA = TA
        If DialogResult.OK = frm.ShowDialog(Me) Then
            lvi.SubItems(5).Text = TA.m_filename
            lvi.SubItems(6).Text = TA.m_comment
            ' The edit is saved by overwriting the info file with TA.ToString. If the write fails,
            ' the list still shows the edited values.
            If Not CMUtility.WriteFile(TA.m_szLOCAL_FileQ_info, False, False, TA.ToString) Then
                MsgBox("Error adding attachment INFO file to queue.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Error")
            End If
        End If
        frm.Dispose()
        frm = Nothing
    End Sub
End Class
