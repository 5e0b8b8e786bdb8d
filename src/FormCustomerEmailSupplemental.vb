''' <summary>
''' A dialog that edits one supplemental e-mail delivery record held in m_CES. The caller sets
''' m_AppData, m_CES and m_bEdit before showing it. Load fills the combo boxes from the AppData
''' lists, changes the type entries by center code, hides the send-time controls when that feature
''' is off, and in edit mode preselects values from m_CES. When the dialog closes with OK, Closing
''' copies every control back into m_CES first and only then validates. A failed check cancels the
''' close, but m_CES has already been updated.
''' </summary>
Public Class FormCustomerEmailSupplemental
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must be set before the form loads, because Load reads its center code, member code and local
    ''' area lists, and the send-times switch.
    ''' </summary>
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' Load reads this record in edit mode and Closing writes it on OK. Closing never creates one,
    ''' so it must be non-Nothing whenever the dialog can close with OK.
    ''' </summary>
    Public m_CES As CCustomer_Email_Supplemental = Nothing
    ''' <summary>
    ''' When True, Load changes the caption and button text and preloads every control from m_CES.
    ''' </summary>
    Public m_bEdit As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Combo item that pairs a stored type code with its display text. ToString returns the
    ''' description, so the combo shows that text while m_szType stays available for saving.
    ''' </summary>
    Private Class CESType

        Public Sub New(ByVal szType As String, ByVal szDesc As String)
            m_szType = szType
            m_szDesc = szDesc
        End Sub

        Public Overrides Function ToString() As String
            Return (m_szDesc)
        End Function

        Public m_szType As String
        Public m_szDesc As String
    End Class

    Private Sub FormCustomerEmailSupplemental_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bShortTypeEnabled As Boolean = True
        Dim bLateTypeEnabled As Boolean = True
        Dim bLocateRequestsWereInsufficient As Boolean = False
        Dim bLocateRequestsWereNonCompliant As Boolean = False
        ' "OUPS" drops the SHRT entry and relabels RUSH as INSF. "UNCC" relabels SHRT as NONC and
        ' drops LATE. Any other center gets all five standard entries.
        If m_AppData.m_szCenter = "OUPS" Then
            bShortTypeEnabled = False
            bLocateRequestsWereInsufficient = True
        End If
        If m_AppData.m_szCenter = "UNCC" Then
            bLocateRequestsWereNonCompliant = True
            bLateTypeEnabled = False
        End If

        Dim member_code As CCustomer_MemberCodes
        Dim area As CCustomer_LocalAreas
        ' Index 0 is a plain "<Any>" string, not a CCustomer_MemberCodes, so the edit preload
        ' starts at 1 and Closing maps index 0 to an empty member code.
        ComboBoxMemberCode.Items.Add("<Any>")
        For Each member_code In m_AppData.m_DATA_CUSTOMER_MEMBER_CODES
            ComboBoxMemberCode.Items.Add(member_code)
        Next
        ComboBoxMemberCode.SelectedIndex = 0

        ' Relabeling never changes the stored code. For example, under OUPS the "INSF" entry still
        ' saves "RUSH".
        ComboBoxType.Items.Add(New CESType("EMER", "EMER (Emergency Tickets)"))
        If bLocateRequestsWereInsufficient Then
            ComboBoxType.Items.Add(New CESType("RUSH", "INSF (Insufficient Tickets)"))
        Else
            ComboBoxType.Items.Add(New CESType("RUSH", "RUSH (Rush Tickets)"))
        End If
        If bShortTypeEnabled Then
            If bLocateRequestsWereNonCompliant Then
                ComboBoxType.Items.Add(New CESType("SHRT", "NONC (Non-Compliant Tickets)"))
            Else
                ComboBoxType.Items.Add(New CESType("SHRT", "SHRT (Short Notice Tickets)"))
            End If
        End If
        ComboBoxType.Items.Add(New CESType("DAMG", "DAMG (Damage Tickets)"))
        If bLateTypeEnabled Then
            ComboBoxType.Items.Add(New CESType("LATE", "LATE (Late Notice Tickets)"))
        End If
        ' "*", "MSG" and "**" are the stored codes for the catch-all entries.
        ComboBoxType.Items.Add(New CESType("*", "All Tickets"))
        ComboBoxType.Items.Add(New CESType("MSG", "All Messages"))
        ComboBoxType.Items.Add(New CESType("**", "All Tickets And Messages"))

        ComboBoxType.SelectedIndex = 0
        ' The index 0 placeholder is saved as area id -1.
        ComboBoxLocalArea.Items.Add("<All Local Areas>")
        For Each area In m_AppData.m_DATA_CUSTOMER_LOCAL_AREAS
            ComboBoxLocalArea.Items.Add(area)
        Next
        ComboBoxLocalArea.SelectedIndex = 0

        ' Closing cuts each entry at its first "(". The first entry becomes an empty string,
        ' meaning no time limit, and the others keep their range text.
        ComboBoxSendTimes.Items.Add("(any time, always send)")
        ComboBoxSendTimes.Items.Add("12am-6:30am,5:15pm-12pm (ie: after hours)")
        ComboBoxSendTimes.Items.Add("6:30am-5:15pm (ie: work hours)")

        ' All days start checked. Edit mode overrides them only when the stored day string is
        ' exactly 7 characters.
        CheckBoxMon.Checked = True
        CheckBoxTue.Checked = True
        CheckBoxWed.Checked = True
        CheckBoxThu.Checked = True
        CheckBoxFri.Checked = True
        CheckBoxSat.Checked = True
        CheckBoxSun.Checked = True

        If m_AppData.IsEnabled_SupplementalEmailSendTimes = False Then
            Label_SendTime.Visible = False
            Label_SendTimes_Optional.Visible = False
            ComboBoxSendTimes.Visible = False
            GroupBox1.Visible = False
            Label_SendDays.Visible = False
            CheckBoxMon.Visible = False
            CheckBoxTue.Visible = False
            CheckBoxWed.Visible = False
            CheckBoxThu.Visible = False
            CheckBoxFri.Visible = False
            CheckBoxSat.Visible = False
            CheckBoxSun.Visible = False
            ' The gap is measured before anything moves. Name then takes the send-time row and
            ' Email sits one gap below it, so the rows keep their spacing in the shortened form.
            Dim delta_height As Integer = txtEmail.Top - txtName.Top
            Label_Name.Location = Label_SendTime.Location
            txtName.Location = ComboBoxSendTimes.Location
            Label_Email.Location = Label_Name.Location
            Label_Email.Top = Label_Email.Top + delta_height
            txtEmail.Location = txtName.Location
            txtEmail.Top = txtEmail.Top + delta_height
            Me.Height = 190
        End If

        If m_bEdit Then
            btnOK.Text = "&OK"
            Me.Text = "Edit Supplemental E-Mail Delivery"

            Dim item As CESType
            ' Every item is a CESType, so the loop's cast holds. If no code matches, index 0
            ' (EMER) stays selected.
            For Each item In ComboBoxType.Items
                If item.m_szType = m_CES.m_type Then
                    ComboBoxType.SelectedItem = item
                    Exit For
                End If
            Next
            ' -1 means all areas. The loop starts at 1 to skip the placeholder, and an unmatched
            ' id leaves the placeholder selected.
            If m_CES.m_area_id <> -1 Then
                Dim i As Integer
                For i = 1 To ComboBoxLocalArea.Items.Count - 1
                    If m_CES.m_area_id = CType(ComboBoxLocalArea.Items(i), CCustomer_LocalAreas).m_area_id Then
                        ComboBoxLocalArea.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
            ' An empty member code means any code, so the "<Any>" entry stays selected.
            If m_CES.m_member_code.Length > 0 Then
                Dim i As Integer
                For i = 1 To ComboBoxMemberCode.Items.Count - 1
                    If m_CES.m_member_code = CType(ComboBoxMemberCode.Items(i), CCustomer_MemberCodes).m_member_code Then
                        ComboBoxMemberCode.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
            ' Stored times are the text left after the cut at "(", so they go into Text rather
            ' than being matched to an item index.
            If m_CES.m_send_times.Length > 0 Then
                ComboBoxSendTimes.Text = m_CES.m_send_times
            Else
                ComboBoxSendTimes.SelectedIndex = 0
            End If
            ' Index 0 is Sunday and index 6 is Saturday, the same order Closing builds. Any other
            ' length leaves every day checked.
            If m_CES.m_send_days.Length = 7 Then
                CheckBoxSun.Checked = (m_CES.m_send_days(0) = "Y"c)
                CheckBoxMon.Checked = (m_CES.m_send_days(1) = "Y"c)
                CheckBoxTue.Checked = (m_CES.m_send_days(2) = "Y"c)
                CheckBoxWed.Checked = (m_CES.m_send_days(3) = "Y"c)
                CheckBoxThu.Checked = (m_CES.m_send_days(4) = "Y"c)
                CheckBoxFri.Checked = (m_CES.m_send_days(5) = "Y"c)
                CheckBoxSat.Checked = (m_CES.m_send_days(6) = "Y"c)
            End If
            txtName.Text = m_CES.m_name
            txtEmail.Text = m_CES.m_email
        End If


    End Sub

    ''' <summary>
    ''' Only OK closes are captured and checked; any other result closes without touching m_CES.
    ''' </summary>
    Private Sub FormCustomerEmailSupplemental_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.DialogResult <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        If ComboBoxType.SelectedItem Is Nothing Then
            MsgBox("Delivery E-Mail Type has not been specified.", MsgBoxStyle.Information)
            e.Cancel = True
            Exit Sub
        End If

        ' These writes happen before the name, e-mail and time checks, so a cancelled close still
        ' leaves m_CES holding the current control values.
        If ComboBoxLocalArea.SelectedIndex > 0 Then
            Dim area As CCustomer_LocalAreas = ComboBoxLocalArea.SelectedItem
            m_CES.m_area_id = area.m_area_id
        Else
            m_CES.m_area_id = -1
        End If

        ' This cast holds because the Nothing case returned above and every item is a CESType.
        Dim selType As CESType = ComboBoxType.SelectedItem
        m_CES.m_type = selType.m_szType

        If ComboBoxMemberCode.SelectedIndex = 0 Then
            m_CES.m_member_code = String.Empty
        Else
            m_CES.m_member_code = CType(ComboBoxMemberCode.SelectedItem, CCustomer_MemberCodes).m_member_code
        End If

        m_CES.m_name = txtName.Text.Trim
        m_CES.m_email = txtEmail.Text.Trim

        If m_AppData.IsEnabled_SupplementalEmailSendTimes Then
            m_CES.m_send_times = ComboBoxSendTimes.Text.Trim
            ' For example, "12am-6:30am,5:15pm-12pm (ie: after hours)" becomes
            ' "12am-6:30am,5:15pm-12pm", and "(any time, always send)" becomes "".
            If m_CES.m_send_times.IndexOf("(") >= 0 Then
                m_CES.m_send_times = m_CES.m_send_times.Substring(0, m_CES.m_send_times.IndexOf("(")).Trim
            End If
            ' Builds a Sunday-first Y/N string of seven characters, the format Load parses in edit
            ' mode. For example, weekdays only gives "NYYYYYN".
            Dim szSendDays As New System.Text.StringBuilder
            If CheckBoxSun.Checked Then
                szSendDays.Append("Y")
            Else
                szSendDays.Append("N")
            End If
            If CheckBoxMon.Checked Then
                szSendDays.Append("Y")
            Else
                szSendDays.Append("N")
            End If
            If CheckBoxTue.Checked Then
                szSendDays.Append("Y")
            Else
                szSendDays.Append("N")
            End If
            If CheckBoxWed.Checked Then
                szSendDays.Append("Y")
            Else
                szSendDays.Append("N")
            End If
            If CheckBoxThu.Checked Then
                szSendDays.Append("Y")
            Else
                szSendDays.Append("N")
            End If
            If CheckBoxFri.Checked Then
                szSendDays.Append("Y")
            Else
                szSendDays.Append("N")
            End If
            If CheckBoxSat.Checked Then
                szSendDays.Append("Y")
            Else
                szSendDays.Append("N")
            End If
            m_CES.m_send_days = szSendDays.ToString
            ' Seven appends always give length 7, so this check only guards the format Load
            ' expects.
            If m_CES.m_send_days.Length <> 7 Then
                m_CES.m_send_days = "YYYYYYY"
            End If
        Else
            ' With send times disabled, the record gets no time limit and every day.
            m_CES.m_send_times = String.Empty
            m_CES.m_send_days = "YYYYYYY"
        End If

        If m_CES.m_name.Length = 0 Then
            MsgBox("Name has not been specified.", MsgBoxStyle.Information)
            e.Cancel = True
            Exit Sub
        End If

        If m_CES.m_email.Length = 0 Then
            MsgBox("E-Mail address has not been specified.", MsgBoxStyle.Information)
            e.Cancel = True
            Exit Sub
        End If

        Dim szError As String
        ' Only a non-empty time string is checked, and the same field is passed as both of the
        ' first two arguments. On failure, szError supplies the text shown to the user.
        If m_CES.m_send_times.Length > 0 AndAlso CMUtility.TimeSlotString_Validate(m_CES.m_send_times, m_CES.m_send_times, szError) = False Then
            MsgBox("Time specification invalid:" + vbNewLine + vbNewLine + szError, MsgBoxStyle.Information)
            e.Cancel = True
            Exit Sub
        End If

    End Sub

    Private Sub FormCustomerEmailSupplemental_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    End Sub

End Class
