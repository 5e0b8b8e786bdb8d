' Part of a settings form that collects changed user options, saves them to the server and copies
' them into the application's local option cache, and that keeps dependent controls enabled or
' disabled to match the checkboxes and combo boxes that govern them. GET_FORM_DATA_Tab_UserButtons
' reads the eight function-key button rows and appends USER_OPTION entries to m_USER_OPTIONS only
' where a button's code differs from the cached value. POST_FORM_DATA then turns every queued
' option into a WTM_SET_UserOption command, runs the batch through a modal FormGetData dialog, and
' updates m_AppData only if that batch reports success. The column-order buttons write one cached
' value straight to the server, and the remaining handlers enable or disable controls and draw the
' color combo boxes.
Option Strict On
Imports WebTMS.AppData

Partial Public Class SetupOptions : Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " POST DATA "
    ''' <summary>
    ''' Returns False after showing a message when a button has a response code but no caption;
    ''' options already queued for lower-numbered buttons stay in m_USER_OPTIONS. Returns True
    ''' otherwise. Only a change of code queues anything: a caption edit that keeps the same code
    ''' adds nothing.
    ''' </summary>
    Private Function GET_FORM_DATA_Tab_UserButtons() As Boolean
        ' The combo boxes and caption text boxes are paired by position, so index counter - 1 in
        ' the text box array must be the same function key as the current combo box.
        Dim usrb_comboboxes() As ComboBox = New ComboBox() {ComboBox_USRBTN_F1, ComboBox_USRBTN_F2, ComboBox_USRBTN_F3, ComboBox_USRBTN_F4, _
                                                            ComboBox_USRBTN_F5, ComboBox_USRBTN_F6, ComboBox_USRBTN_F7, ComboBox_USRBTN_F8}

        Dim usrb_textboxes() As TextBox = New TextBox() {txtUSRBTN_F1, txtUSRBTN_F2, txtUSRBTN_F3, txtUSRBTN_F4, txtUSRBTN_F5, txtUSRBTN_F6, txtUSRBTN_F7, txtUSRBTN_F8}

        Dim usrb_cr() As CCustomer_ResponseCodes = New CCustomer_ResponseCodes() {Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing}

        Dim old_usrb_code() As String = New String() {"", "", "", "", "", "", "", ""}
        Dim counter As Integer = 0
        Dim cbx As ComboBox
        For Each cbx In usrb_comboboxes
            ' counter runs 1 to 8 and builds option names such as USER_RESP_BUTTON_F3_CODE for the
            ' third combo box.
            counter = counter + 1

            Dim Name_Code As String = String.Format("USER_RESP_BUTTON_F{0}_CODE", counter)
            Dim Name_Text As String = String.Format("USER_RESP_BUTTON_F{0}_TEXT", counter)
            Dim old_Value_Code As String = Me.m_AppData.USER_OPTION_GET(USER_OPTION.GetOptionEnum(Name_Code))
            Dim old_Value_Text As String = Me.m_AppData.USER_OPTION_GET(USER_OPTION.GetOptionEnum(Name_Text))
            Dim cr As CCustomer_ResponseCodes = Nothing

            '//Set it to none.
            If cbx.SelectedIndex = 0 Then
                '//Only add if we modified it from before.
                If old_Value_Code <> "" Then
                    '//Create the user options.
                    Me.m_USER_OPTIONS.Add(New USER_OPTION(USER_OPTION.GetOptionEnum(Name_Code), ""))
                    ' Index 0 is the "none" entry, so both code and caption are queued as empty
                    ' strings. This happens only if a code was stored before, so an unused button
                    ' produces no save.
                    Me.m_USER_OPTIONS.Add(New USER_OPTION(USER_OPTION.GetOptionEnum(Name_Text), ""))
                End If
            Else

                ' Entries past index 0 must be CCustomer_ResponseCodes objects, or DirectCast
                ' throws.
                cr = DirectCast(cbx.SelectedItem, CCustomer_ResponseCodes)
                '//Only add if we modified it from before.
                If old_Value_Code <> cr.m_response_code Then
                    '//Check that there is some user button text.
                    If usrb_textboxes(counter - 1).Text.Trim.Length = 0 Then MsgBox(String.Format("User Button Caption for F{0} not specified.", counter), MsgBoxStyle.Information) : Return False
                    ' Code and caption are always queued together, so the server never gets a new
                    ' code without its trimmed caption.
                    Me.m_USER_OPTIONS.Add(New USER_OPTION(USER_OPTION.GetOptionEnum(Name_Code), cr.m_response_code))
                    Me.m_USER_OPTIONS.Add(New USER_OPTION(USER_OPTION.GetOptionEnum(Name_Text), usrb_textboxes(counter - 1).Text.Trim))
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns True at once when nothing was queued, so no dialog is shown. Returns False after
    ''' showing m_szLastError if the batch fails, and the local cache is then left unchanged.
    ''' </summary>
    Private Function POST_FORM_DATA() As Boolean
        If Me.m_USER_OPTIONS.Count = 0 Then Return True
        ' m_bAsBulk is False and commands are added one per option. For example, a queued
        ' COLUMNS_IR option produces two commands: its own value and a blank COLUMNS_IR_ORDER.
        Dim NewThreadParam As New FormGetDataThreadParam
        NewThreadParam.m_AppData = m_AppData
        NewThreadParam.m_bAsBulk = False
        Dim CurrentOPTION As USER_OPTION
        Dim SqlCommand As String
        For Each CurrentOPTION In Me.m_USER_OPTIONS
            ' Single quotes in the user name and value are doubled so they stay inside the quoted
            ' SQL string literals.
            SqlCommand = String.Format("EXEC WTM_SET_UserOption {0}, '{1}', '{2}', '{3}'", Me.m_AppData.CID, Me.m_AppData.ServerUsername.Replace("'", "''"), CurrentOPTION.OptionName, CurrentOPTION.Value.Replace("'", "''"))
            NewThreadParam.m_SQLDS_COMMANDS.Add(SqlCommand)
            '//If setting the columns for initial retrieval, set to clear the column order.
            If CurrentOPTION.OptionEnum = UserOptionEnum.COLUMNS_IR Then
                ' Saving a new column set for initial retrieval also blanks its stored column
                ' order, so an order written for the old columns is not applied to the new set.
                SqlCommand = String.Format("EXEC WTM_SET_UserOption {0}, '{1}', '{2}', ''", Me.m_AppData.CID, Me.m_AppData.ServerUsername.Replace("'", "''"), USER_OPTION.GetOptionName(UserOptionEnum.COLUMNS_IR_ORDER))
                NewThreadParam.m_SQLDS_COMMANDS.Add(SqlCommand)
            End If
            If CurrentOPTION.OptionEnum = UserOptionEnum.COLUMNS_AL Then
                SqlCommand = String.Format("EXEC WTM_SET_UserOption {0}, '{1}', '{2}', ''", Me.m_AppData.CID, Me.m_AppData.ServerUsername.Replace("'", "''"), USER_OPTION.GetOptionName(UserOptionEnum.COLUMNS_AL_ORDER))
                NewThreadParam.m_SQLDS_COMMANDS.Add(SqlCommand)
            End If
        Next
        ' ShowDialog blocks until the dialog closes. m_bSuccess is read before Dispose because the
        ' dialog object is released afterwards.
        Dim frmGetData As New FormGetData
        frmGetData.m_PARAM = NewThreadParam
        frmGetData.m_szOperationText = "Saving Settings"
        frmGetData.ShowDialog(Me)
        Dim lret As Boolean = frmGetData.m_bSuccess
        frmGetData.Dispose()
        If Not lret Then MsgBox(Me.m_AppData.m_szLastError, MsgBoxStyle.Exclamation) : Return False

        ' This second pass runs only after the server accepted every command, so the local cache
        ' follows what was saved.
        For Each CurrentOPTION In Me.m_USER_OPTIONS
            ' The enum is looked up again from OptionName. Each option name must therefore map
            ' back to its enum.
            Me.m_AppData.USER_OPTION_SET(USER_OPTION.GetOptionEnum(CurrentOPTION.OptionName), CurrentOPTION.Value)
            '//If setting the columns for initial retrieval, set the value of the column order to blank.
            If CurrentOPTION.OptionEnum = UserOptionEnum.COLUMNS_IR Then Me.m_AppData.USER_OPTION_SET(UserOptionEnum.COLUMNS_IR_ORDER, "")
            If CurrentOPTION.OptionEnum = UserOptionEnum.COLUMNS_AL Then Me.m_AppData.USER_OPTION_SET(UserOptionEnum.COLUMNS_AL_ORDER, "")
        Next
        Return True
    End Function
#End Region

    ''' <summary>
    ''' Sends the column order already held in the local cache for initial retrieval, not a value
    ''' from this form, straight to the server with WTM_EXEC. It bypasses the m_USER_OPTIONS batch
    ''' and does not wait for the form to be saved.
    ''' </summary>
    Private Sub btnSaveIRColumnOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveIRColumnOrder.Click
        Dim szOptionValue As String = Me.m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMNS_IR_ORDER)
        Dim szCommand As String = String.Format("EXEC WTM_SET_UserOption {0}, '{1}', '{2}', '{3}'", Me.m_AppData.CID, Me.m_AppData.ServerUsername.Replace("'", "''"), USER_OPTION.GetOptionName(UserOptionEnum.COLUMNS_IR_ORDER), szOptionValue.Replace("'", "''"))
        Dim szError As String = Nothing
        Dim bRet As Boolean = Me.m_AppData.WTM_EXEC(szCommand, False, "Saving Column Order", Me, szError)
        If Not bRet Then MsgBox(szError, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Same as the initial retrieval button, but for the COLUMNS_AL_ORDER value.
    ''' </summary>
    Private Sub btnSaveALColumnOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveALColumnOrder.Click
        Dim szOptionValue As String = Me.m_AppData.USER_OPTION_GET(UserOptionEnum.COLUMNS_AL_ORDER)
        Dim szCommand As String = String.Format("EXEC WTM_SET_UserOption {0}, '{1}', '{2}', '{3}'", Me.m_AppData.CID, Me.m_AppData.ServerUsername.Replace("'", "''"), USER_OPTION.GetOptionName(UserOptionEnum.COLUMNS_AL_ORDER), szOptionValue.Replace("'", "''"))
        Dim szError As String = Nothing
        Dim bRet As Boolean = Me.m_AppData.WTM_EXEC(szCommand, False, "Saving Column Order", Me, szError)
        If Not bRet Then MsgBox(szError, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub CheckBox_OPT_AutoRefreshEnable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_OPT_AutoRefreshEnable.CheckedChanged
        Me.NumericUpDown_OPT_RefreshTime.Enabled = Me.CheckBox_OPT_AutoRefreshEnable.Checked
    End Sub

    ''' <summary>
    ''' Returns early while m_AppData is not yet set, because the handler reads m_UserType.
    ''' </summary>
    Private Sub CheckBox_OPT_EmergencyAlertEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_OPT_EmergencyAlertEnabled.CheckedChanged
        If Me.m_AppData Is Nothing Then Exit Sub
        Dim lfEanbled As Boolean = Me.CheckBox_OPT_EmergencyAlertEnabled.Checked
        ' For Locator users the alert area combo box stays disabled whatever the checkbox state.
        If Me.m_AppData.m_UserType = AppData.UserType.Locator Then
            Me.ComboBox_OPT_AlertArea.Enabled = False
        Else
            Me.ComboBox_OPT_AlertArea.Enabled = lfEanbled
        End If
        Me.CheckBox_OPT_ALERT_OnlyNewTickets.Enabled = lfEanbled
        Me.ComboBox_OPT_PlaySoundFrom.Enabled = lfEanbled
        Me.btnOPT_TestSound.Enabled = lfEanbled
        ' Called directly because the wave file controls depend on both this checkbox and the
        ' sound selection, and the sound handler recomputes them from both.
        Me.ComboBox_OPT_PlaySoundFrom_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    Private Sub CheckBox_OPT_AutoPrintEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_OPT_AutoPrintEnabled.CheckedChanged
        Dim lfEanbled As Boolean = Me.CheckBox_OPT_AutoPrintEnabled.Checked
        Me.ComboBox_OPT_AutoPrintPrinter.Enabled = lfEanbled
        Me.ComboBox_OPT_PrintMargin_Left.Enabled = lfEanbled
        Me.ComboBox_OPT_PrintMargin_Right.Enabled = lfEanbled
        Me.ComboBox_OPT_PrintMargin_Top.Enabled = lfEanbled
        Me.ComboBox_OPT_PrintMargin_Bottom.Enabled = lfEanbled
    End Sub

    ''' <summary>
    ''' Indexes 0 to 3 play built-in wave resources and index 4 plays the user's file. Any other
    ''' index, including -1 for no selection, only shows a prompt.
    ''' </summary>
    Private Sub btnOPT_TestSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOPT_TestSound.Click
        Select Case Me.ComboBox_OPT_PlaySoundFrom.SelectedIndex
            Case 0
                Sound.PlayWaveResource("WebTMS_WAV_00_EMERGENCY.wav", True)
            Case 1
                Sound.PlayWaveResource("WebTMS_WAV_01_FOG_HORN.wav", True)
            Case 2
                Sound.PlayWaveResource("WebTMS_WAV_02_BUZZER.wav", True)
            Case 3
                Sound.PlayWaveResource("WebTMS_WAV_03_FROGGER.wav", True)
            Case 4
                ' The file is checked for an empty name and then for existence before playback,
                ' and each failure gets its own message.
                Dim szFilename As String = Me.txtOPT_WaveFilename.Text.Trim
                If szFilename.Length = 0 Then MsgBox("Wave filename not specified.", MsgBoxStyle.Information) : Exit Sub
                If Not System.IO.File.Exists(szFilename) Then MsgBox(String.Format("Filename: {0}{1}{1}File not found.", szFilename, vbNewLine), MsgBoxStyle.Exclamation) : Exit Sub
                Sound.PlayWaveFile(szFilename, True)
            Case Else
                MsgBox("Please select a sound from the dropdown list.", MsgBoxStyle.Information) : Exit Sub
        End Select
    End Sub

    Private Sub btnOPT_BrowseWaveFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOPT_BrowseWaveFile.Click
        ' The dialog starts in the folder of the current filename. For example,
        ' D:\Sounds\alarm.wav gives D:\Sounds. A name with no backslash, or one that starts with a
        ' backslash at position 0, falls back to C:\.
        Dim szInitDirectory As String = "C:\" : If Me.txtOPT_WaveFilename.Text.Length > 0 AndAlso Me.txtOPT_WaveFilename.Text.IndexOf("\") > 0 Then szInitDirectory = Me.txtOPT_WaveFilename.Text.Substring(0, Me.txtOPT_WaveFilename.Text.LastIndexOf("\"))
        Me.OpenFileDialog1.AddExtension = True
        Me.OpenFileDialog1.CheckFileExists = True
        Me.OpenFileDialog1.CheckPathExists = True
        Me.OpenFileDialog1.DefaultExt = "wav"
        Me.OpenFileDialog1.Filter = "Wave Sound Files (*.WAV)|*.wav"
        Me.OpenFileDialog1.InitialDirectory = szInitDirectory
        Me.OpenFileDialog1.RestoreDirectory = True
        ' The text box changes only on OK, so cancelling keeps the previous filename.
        If Me.OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            Me.txtOPT_WaveFilename.Text = Me.OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub ComboBox_OPT_PlaySoundFrom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_OPT_PlaySoundFrom.SelectedIndexChanged
        ' The custom wave file controls are enabled only when the custom entry (index 4) is chosen
        ' and emergency alerts are on.
        If (Me.ComboBox_OPT_PlaySoundFrom.SelectedIndex = 4) And (Me.CheckBox_OPT_EmergencyAlertEnabled.Checked) Then
            Me.txtOPT_WaveFilename.Enabled = True
            Me.btnOPT_BrowseWaveFile.Enabled = True
        Else
            Me.txtOPT_WaveFilename.Enabled = False
            Me.btnOPT_BrowseWaveFile.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Index 0 is the "none" code, so the caption is cleared and locked. This matches the empty
    ''' caption that GET_FORM_DATA_Tab_UserButtons queues for that case. The F2 to F8 handlers
    ''' repeat this for their own rows.
    ''' </summary>
    Private Sub ComboBox_USRBTN_F1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_USRBTN_F1.SelectedIndexChanged
        If Me.ComboBox_USRBTN_F1.SelectedIndex = 0 Then
            Me.txtUSRBTN_F1.Enabled = False
            Me.txtUSRBTN_F1.Text = ""
        Else
            Me.txtUSRBTN_F1.Enabled = True
        End If
    End Sub

    Private Sub ComboBox_USRBTN_F2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_USRBTN_F2.SelectedIndexChanged
        If Me.ComboBox_USRBTN_F2.SelectedIndex = 0 Then
            Me.txtUSRBTN_F2.Enabled = False
            Me.txtUSRBTN_F2.Text = ""
        Else
            Me.txtUSRBTN_F2.Enabled = True
        End If
    End Sub

    Private Sub ComboBox_USRBTN_F3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_USRBTN_F3.SelectedIndexChanged
        If Me.ComboBox_USRBTN_F3.SelectedIndex = 0 Then
            Me.txtUSRBTN_F3.Enabled = False
            Me.txtUSRBTN_F3.Text = ""
        Else
            Me.txtUSRBTN_F3.Enabled = True
        End If
    End Sub

    Private Sub ComboBox_USRBTN_F4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_USRBTN_F4.SelectedIndexChanged
        If Me.ComboBox_USRBTN_F4.SelectedIndex = 0 Then
            Me.txtUSRBTN_F4.Enabled = False
            Me.txtUSRBTN_F4.Text = ""
        Else
            Me.txtUSRBTN_F4.Enabled = True
        End If
    End Sub

    Private Sub ComboBox_USRBTN_F5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_USRBTN_F5.SelectedIndexChanged
        If Me.ComboBox_USRBTN_F5.SelectedIndex = 0 Then
            Me.txtUSRBTN_F5.Enabled = False
            Me.txtUSRBTN_F5.Text = ""
        Else
            Me.txtUSRBTN_F5.Enabled = True
        End If
    End Sub

    Private Sub ComboBox_USRBTN_F6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_USRBTN_F6.SelectedIndexChanged
        If Me.ComboBox_USRBTN_F6.SelectedIndex = 0 Then
            Me.txtUSRBTN_F6.Enabled = False
            Me.txtUSRBTN_F6.Text = ""
        Else
            Me.txtUSRBTN_F6.Enabled = True
        End If
    End Sub

    Private Sub ComboBox_USRBTN_F7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_USRBTN_F7.SelectedIndexChanged
        If Me.ComboBox_USRBTN_F7.SelectedIndex = 0 Then
            Me.txtUSRBTN_F7.Enabled = False
            Me.txtUSRBTN_F7.Text = ""
        Else
            Me.txtUSRBTN_F7.Enabled = True
        End If
    End Sub

    Private Sub ComboBox_USRBTN_F8_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_USRBTN_F8.SelectedIndexChanged
        If Me.ComboBox_USRBTN_F8.SelectedIndex = 0 Then
            Me.txtUSRBTN_F8.Enabled = False
            Me.txtUSRBTN_F8.Text = ""
        Else
            Me.txtUSRBTN_F8.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Owner-draws the five highlight color combo boxes, whose items must be System.Drawing.Color
    ''' values for the CType to succeed. Each row gets a 32-pixel swatch starting 4 pixels in, and
    ''' the background and name start at 40 pixels.
    ''' </summary>
    Private Sub ComboBoxColor_EMER_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboBoxColor_EMER.DrawItem, ComboBoxColor_RUSH.DrawItem, ComboBoxColor_SHRT.DrawItem, ComboBoxColor_DUE.DrawItem, ComboBoxColor_MEET.DrawItem
        '//This code is a modification of the example in: MSDNlibrary, "DrawItemState Enumeration"
        '//Check if Index is valid
        If e.Index = -1 Then Return

        '//DECLARE VARIABLES
        Dim myBrush As Brush, myColor As System.Drawing.Color

        '//cast and retrive ComboBox
        Dim cb As ComboBox = CType(sender, ComboBox)

        '//Get corresponding color object for current item
        myColor = CType(cb.Items(e.Index), System.Drawing.Color)

        '//Highlight Background if Item selected
        '//--http://msdn.microsoft.com/library/?url=/library/en-us/vbcon/html/conDrawItemState.htm
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            ' The background fill starts 40 pixels in so it leaves the swatch area alone. For an
            ' item 120 pixels wide it covers x 40 to 120.
            e.Graphics.FillRectangle(SystemBrushes.Highlight, e.Bounds.Left + 40, e.Bounds.Top, e.Bounds.Width - 40, e.Bounds.Height)
        ElseIf (e.State And DrawItemState.Disabled) = DrawItemState.Disabled Then
            e.Graphics.FillRectangle(SystemBrushes.Control, e.Bounds.Left + 40, e.Bounds.Top, e.Bounds.Width - 40, e.Bounds.Height)
        Else
            e.Graphics.FillRectangle(SystemBrushes.Window, e.Bounds.Left + 40, e.Bounds.Top, e.Bounds.Width - 40, e.Bounds.Height)
        End If

        '//DRAW THE COLOR PREVIEW
        myBrush = New SolidBrush(myColor)
        ' The swatch is inset 2 pixels top and bottom. For a 16-pixel row it is 12 pixels tall.
        e.Graphics.FillRectangle(myBrush, e.Bounds.Left + 4, e.Bounds.Top + 2, 32, e.Bounds.Height - 4)
        ' Brushes made here are disposed after each use because this runs for every item painted.
        ' The shared system brushes and Pens.Black are not disposed.
        myBrush.Dispose()
        e.Graphics.DrawRectangle(Pens.Black, e.Bounds.Left + 4, e.Bounds.Top + 2, 32, e.Bounds.Height - 4)

        '//DRAW THE COLOR NAME
        If (e.State And DrawItemState.Focus) = DrawItemState.Focus Then
            ' The focused item uses the highlight text color so its name stays readable on the
            ' highlight background drawn above.
            myBrush = New SolidBrush(Color.FromKnownColor(KnownColor.HighlightText))
        Else
            myBrush = New SolidBrush(cb.ForeColor)
        End If
        ' Color.Name gives a known color's name or, for other colors, a hex string.
        e.Graphics.DrawString(myColor.Name, cb.Font, myBrush, e.Bounds.Left + 40, e.Bounds.Top)
        myBrush.Dispose()
    End Sub

    ''' <summary>
    ''' Each highlight checkbox enables only its own color combo box.
    ''' </summary>
    Private Sub CheckBox_OPT_Highlight_EMER_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_OPT_Highlight_EMER.CheckedChanged
        Me.ComboBoxColor_EMER.Enabled = Me.CheckBox_OPT_Highlight_EMER.Checked
    End Sub

    Private Sub CheckBox_OPT_Highlight_RUSH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_OPT_Highlight_RUSH.CheckedChanged
        Me.ComboBoxColor_RUSH.Enabled = Me.CheckBox_OPT_Highlight_RUSH.Checked
    End Sub

    Private Sub CheckBox_OPT_Highlight_SHRT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_OPT_Highlight_SHRT.CheckedChanged
        Me.ComboBoxColor_SHRT.Enabled = Me.CheckBox_OPT_Highlight_SHRT.Checked
    End Sub

    Private Sub CheckBox_OPT_Highlight_DUE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_OPT_Highlight_DUE.CheckedChanged
        Me.ComboBoxColor_DUE.Enabled = Me.CheckBox_OPT_Highlight_DUE.Checked
        ' The due highlight also controls the hours field, which sets how near due a ticket must
        ' be.
        Me.NumericUpDown_OPT_DueHours.Enabled = Me.CheckBox_OPT_Highlight_DUE.Checked
    End Sub

    Private Sub CheckBox_OPT_Highlight_MEET_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_OPT_Highlight_MEET.CheckedChanged
        Me.ComboBoxColor_MEET.Enabled = Me.CheckBox_OPT_Highlight_MEET.Checked
    End Sub

End Class
