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

        theTable = m_DS_TicketData.Tables(12)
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
