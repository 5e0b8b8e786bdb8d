' Dialog that shows an attachment record's details, lets the user edit its name and comment, and
' writes them back only when closed with OK. The caller must set m_TA before the form loads,
' because Load reads it without a check. The two Boolean fields let the caller show an
' apply-to-rest checkbox and afterward read the user's choice. For sketch attachments the
' file-detail rows are hidden and the lower controls shift up.
Option Strict On
Public Class FormTicketAttachmentAdd
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Closing assigns the edited values straight into this object's fields.
    ''' </summary>
    Public m_TA As CTicket_Attachments = Nothing
    Public m_bShowOptionApplyToRest As Boolean = False
    Public m_bApplyToRest As Boolean = False

    Private Sub FormTicketAttachmentAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtAttachmentInfo_client_filename.Text = m_TA.m_client_filename
        Me.txtAttachmentInfo_mimetype.Text = m_TA.m_mimetype
        ' The trailing 0 keeps zero visible, so 0 shows "0 bytes" and 1234567 shows "1,234,567
        ' bytes".
        Me.txtAttachmentInfo_length.Text = Format(m_TA.m_length, "###,###,##0") & " bytes"
        Me.txtAttachmentInfo_filename.Text = m_TA.m_filename
        Me.txtAttachmentInfo_filename.SelectAll()
        Me.txtAttachmentInfo_Comment.Text = m_TA.m_comment
        Me.CheckBoxApplyToRest.Visible = m_bShowOptionApplyToRest
        Me.CheckBoxApplyToRest.Enabled = m_bShowOptionApplyToRest
        If (m_TA.m_attachment_type = "SKETCH") Then
            Me.Text = "Sketch Attachment Properties"
            Me.GroupBox2.Text = "Sketch Information"
            ' An unnamed sketch gets a default of "Sketch " plus the current month/day/year and
            ' 12-hour time with AM/PM.
            If (m_TA.m_filename.Length = 0) Then
                Me.txtAttachmentInfo_filename.Text = "Sketch " & Now.ToString("MM/dd/yyyy hh:mm tt")
            Else
                Me.txtAttachmentInfo_filename.Text = m_TA.m_filename
            End If
            Me.txtAttachmentInfo_filename.SelectAll()
            ' The gap between the first two rows sets how far each remaining control moves up and
            ' how much the group box and form shrink.
            Dim iDiff As Integer = Me.Label27.Top - Me.Label26.Top

            Me.Label26.Visible = False
            Me.txtAttachmentInfo_client_filename.Visible = False
            Me.Label30.Visible = False
            Me.txtAttachmentInfo_length.Visible = False
            Me.Label31.Visible = False
            Me.txtAttachmentInfo_mimetype.Visible = False

            Label27.Top = Label27.Top - iDiff
            txtAttachmentInfo_filename.Top = txtAttachmentInfo_filename.Top - iDiff

            Label29.Top = Label29.Top - iDiff
            txtAttachmentInfo_Comment.Top = txtAttachmentInfo_Comment.Top - iDiff

            GroupBox2.Height = GroupBox2.Height - iDiff

            With btnCancel
                .Top = .Top - iDiff
            End With
            With btnOK
                .Top = .Top - iDiff
            End With

            With CheckBoxApplyToRest
                .Top = .Top - iDiff
            End With

            Me.Height = Me.Height - iDiff

        End If
    End Sub

    Private Sub FormTicketAttachmentAdd_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Any result other than OK leaves m_TA and m_bApplyToRest unchanged.
        If (Me.DialogResult <> Windows.Forms.DialogResult.OK) Then Return
        Dim sFilename As String = Me.txtAttachmentInfo_filename.Text.Trim
        ' A blank or whitespace-only name falls back to the client filename.
        m_TA.m_filename = CStr(IIf(sFilename.Length > 0, Me.txtAttachmentInfo_filename.Text.Trim, m_TA.m_client_filename))
        m_TA.m_comment = Me.txtAttachmentInfo_Comment.Text.Trim
        m_bApplyToRest = Me.CheckBoxApplyToRest.Checked

    End Sub

End Class
