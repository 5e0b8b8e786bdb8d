Imports System.Runtime.InteropServices
Imports System.Xml
Imports System.IO
Imports System.ComponentModel
Imports System.Threading
Imports System.Xml.XPath

Partial Public Class WebTMSUI4
    Inherits System.Windows.Forms.Form


    '********************************************************************************************************************
    '*** WebTMSUI4.vb
    '***
    '*** This File contains all shared event handlers and misc code for the WebTMSUI4 class.
    '********************************************************************************************************************

#Region "CODE EDITOR COLLAPSED MEMBERS" '################################################################################

    '#Region "Public Members"
    '#End Region

    '#Region "Private Members"

    '#End Region

#End Region '############################################################################################################

#Region "CODE EDITOR EXPANDED MEMBERS"

#End Region

#Region "Controls"

#End Region


#Region "WebTMSUI4 - Form Event Handlers"

    Private Sub WebTMSUI4_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        '****************************************************************************************
        '*** Unload WebTMS and save downloaded data
        '****************************************************************************************

        Dim bNoPromptForExitAsCleanUp As Boolean = True
        '---unload all child forms
        '---save data
        '---shutdown other crud
        '---do NOT say .close() => since you will get an exception throw.
        'hide  == unload is not what you want to do
        'end == to early , will leave child windows hanging

        'when windows FORCES WebTMS to be shut-down -- there is no WAY to interrupt the shutdown
        'any user prompting or NOT PROCESSING the WM_Quit - windows event, WILL FORCE the windows application
        'to be shutdown.  It does not matter if you SAVE data or tell the user it is running, windows
        'will just kill it.  So we really need to save as much data to the HDD ASAP before that happens.


        If m_AppData.QueueFileAttachment_HaveAnyInQ() Then
            ' OK lets the close go on. Cancel keeps the form open before any worker is stopped or
            ' anything is saved, so nothing changes.
            If MsgBox("NOTE: You have un-posted Ticket Attachments in queue." & vbNewLine & vbNewLine & "Do you want to exit WebTMS?", MsgBoxStyle.OkCancel + MsgBoxStyle.Information) = vbCancel Then
                e.Cancel = True
                Exit Sub
            End If
            ' The user has already agreed to exit once, so the general shutdown confirmation below
            ' is skipped and is never shown on top of this prompt.
            bNoPromptForExitAsCleanUp = False
        End If

        If bNoPromptForExitAsCleanUp = True And m_AppData.IsEnabled_ConfirmApplicationShutdown = True Then
            If MsgBox("Exit the WebTMS Application?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Confirm Shutdown") = vbNo Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' The workers are only flagged to stop. Nothing here waits for them, so they may still be
        ' running while the saves below execute. The auto-print worker is let go, so its Stopped
        ' event no longer reaches this closing window.
        m_Thread_AutoPrintTickets_Param.m_bSTOP = True
        m_Thread_AutoPrintTickets = Nothing
        m_Thread_OnlineMonitor.m_bSTOP = True

        '---------
        If (m_AppData.IsEnabled_Clipboard) Then
            m_AppData.CLIPBOARD_SAVE_MDB()
        End If

        ' The offline queue is saved whether or not the clipboard feature is on. Its save runs
        ' before the data save.
        m_AppData.OFFLINE_QUEUE_SAVE_MDB()

        If m_AppData.OFFLINE_DATA_SAVE() = False Then
        End If

        If Not sender Is Nothing Then
        End If

        SaveUserDefaultSearchFields()
    End Sub

    ''' <summary>
    ''' Order matters here. Workers and fonts are set up first, then the startup view, combo lists,
    ''' the locator choice, the clipboard and queue loads, the refreshes and the layout. Offline
    ''' responses are posted last, once everything else is in place.
    ''' </summary>
    Private Sub WebTMSUI4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '---populate the list boxes with their data
        '1. NewListitem()
        '2. Listview.Items.Add()
        '3. Leave column setup however you want it - the old listbox did not have a column editor either.
        '4. fill the .Text1 .... TextN parameters of the new listitem()
        '5. set the .Imageindex to -1 => no image, or 0 = => First listview image, or 1 = => 2nd image.
        '6. change the font properties of the listitem().
        '   if GL_UR.DSVIEW.UR_READ_MESSAGE = "Y", font = normal, else font = bold
        '7. if necessary set BackColor and ForeColor of each items' ListViewSubItems()
        '8. also goes for anything with the GL_UR.UR_NOPRINT

        ' Note the webbrowser within the UI code functions best when called at the end of a chain
        ' of execution.  So for example:
        '           WebBrowser1.Document.OpenNew(True)
        '           WebBrowser1.Document.Write(s)
        ' ...fails.  It makes more sense to setup a DataSet for the point of interesting
        ' information you want to convey and then at the very end for "now" as the last statement
        ' render the information by constructing an XML (yes HTML is also XML).  Even create the
        ' XML on disk first; then set the URL to that file and set it with a .Navigate statement.

        '================================================================================================================

        INIT_WebTMS_CLASS()
        ' INIT_WebTMS_CLASS has already started the auto-print and online-monitor workers, so they
        ' run while the rest of loading continues.
        INIT_WebTMS_UI()

        Dim sStartupView As String
        sStartupView = m_AppData.USER_OPTION_GET(UserOptionEnum.STARTUP_VIEW)

        ' Only "1" and "2" pick a specific view. Any other stored value opens the Welcome task.
        If sStartupView = "1" Then 'Incident Reports
            SET_TASK(Task_TM_IR)
        ElseIf sStartupView = "2" Then 'Alerts
            SET_TASK(Task_TM_AL)
        Else  'Must be sWelcomeStartup="0"   'View Welcome Screen
            SET_TASK(Task_TM_Welcome)
        End If

        ' This must run before the locator loop below, which selects an entry in
        ' ComboBoxLocator_AL by matching against m_DATA_USER_LOCATORS.
        RefreshUI_ComboControls()
        RefreshUI_UserButtons()

        If m_AppData.m_UserType = AppData.UserType.Locator Then

            Dim u As CUsers
            ' The loop does not stop at a match, so with duplicate accounts the last one stays
            ' selected. If no account matches, the combo stays enabled even when
            ' LOC_CAN_VIEW_OTHER is "0".
            For Each u In m_AppData.m_DATA_USER_LOCATORS
                If u.m_account = m_AppData.ServerUsername Then
                    ComboBoxLocator_AL.SelectedItem = u
                    ' Selection is locked only for a locator whose own entry was found. The
                    ' customer option "0" means other locators may not be chosen.
                    If m_AppData.CUSTOMER_OPTION_GET(CustomerOptionEnum.LOC_CAN_VIEW_OTHER) = "0" Then 'disable UI selection
                        ComboBoxLocator_AL.Enabled = False
                    End If
                End If
            Next
        End If

        If (m_AppData.IsEnabled_Clipboard) Then
            m_AppData.m_CLIPBOARD = CClipboard.LOAD_CLIPBOARD_MDB(m_AppData)
        End If

        'the queue is a local XML....so we don't need the proper display settings
        'yet...once loaded, then we do.
        m_AppData.OFFLINE_QUEUE_LOAD_MDB()

        m_bInitialStartup = False

        RefreshUI_IR_AL_MSG(True)
        If (m_AppData.IsEnabled_Clipboard) Then
            RefreshUI_Clipboard(True)
            RefreshUI_Counters()
        End If


        UpdateUI()                'This will properly handle menu\toolbar\status bar updates
        ' Layout handlers are called directly with Nothing arguments because no resize has
        ' happened yet at this point.
        Panel_WORKSPACE_FILL_SizeChanged(Nothing, Nothing)    'Something initiates the IR rememberance\selection
        WebTMSUI4_SizeChanged(Nothing, Nothing) 'this updates the overview for IR / AL
        Panel_LEFT_MENU_FILL.UpdatePositions(-1)

        POST_OFFLINE_RESPONSES()
    End Sub

    Private Sub WebTMSUI4_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        '---this sub is fired START AFTER GET MEMBER VARIABLES
        If m_AppData Is Nothing Then Exit Sub
        If m_AppData.m_DS_TicketData Is Nothing Then Exit Sub
        UPDATE_OverviewGraph()
    End Sub

    Private Sub WebTMSUI4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' The global shortcuts are tested before the per-view F1-F4 keys, so they win on every
        ' view.
        If e.KeyCode = Keys.Escape Then  'Escape
            Toolbar_Tool_ShowTaskPane_Click(Nothing, Nothing)
            e.Handled = True

        ElseIf e.KeyCode = Keys.O And e.Modifiers = System.Windows.Forms.Keys.Control Then  'Ctrl+O
            If Task_TM_Welcome.Enabled Then
                Task_TM_Welcome_LinkClicked(Nothing, Nothing)
                ' Ctrl+O and Ctrl+A are marked handled only when an action ran. Otherwise the
                ' focused control still gets the key.
                e.Handled = True
            End If

        ElseIf e.KeyCode = Keys.A And e.Modifiers = System.Windows.Forms.Keys.Control Then  'Ctrl + A
            If m_TASK Is Task_TM_IR Then
                SELECT_ALL_ITEMS(ListView_IR)
                e.Handled = True

            ElseIf m_TASK Is Task_TM_AL Then
                SELECT_ALL_ITEMS(ListView_AL)
                e.Handled = True

            ElseIf m_TASK Is Task_TM_TicketSearch Then
                SELECT_ALL_ITEMS(ListView_TicketSearch)
                e.Handled = True

            ElseIf m_TASK Is Task_STATUS_EMailQueue Then
                SELECT_ALL_ITEMS(ListView_MailQueue)
                e.Handled = True
            End If

        ElseIf e.KeyCode = Keys.F5 Then
            If Toolbar_Tool_View.Enabled And Toolbar_Tool_View.Visible Then
                Toolbar_Tool_View_Click(Nothing, Nothing)
            End If
            ' F5, F8 and F9 are always swallowed, even when the tool is hidden or disabled, so the
            ' focused control never sees them.
            e.Handled = True

        ElseIf e.KeyCode = Keys.F8 Then
            If Toolbar_Tool_PostResponse.Enabled And Toolbar_Tool_PostResponse.Visible Then
                Toolbar_Tool_PostResponse_Click(Nothing, Nothing)
            End If
            e.Handled = True

        ElseIf e.KeyCode = Keys.F9 Then
            If Toolbar_Tool_AssignLocator.Enabled And Toolbar_Tool_AssignLocator.Visible Then
                Toolbar_Tool_AssignLocator_Click(Nothing, Nothing)
            End If
            e.Handled = True

        ElseIf m_TASK Is Task_TM_IR Then

            Select Case e.KeyCode

                Case Keys.F1
                    ' The key works only when the matching on-screen button is visible and
                    ' enabled, so the keyboard never offers more than the buttons do.
                    If btnIR_F1.Visible AndAlso btnIR_F1.Enabled Then
                        HELPER_IRAL_UserButtonResponse("IR", "F1")
                        e.Handled = True
                    End If

                Case Keys.F2
                    If btnIR_F2.Visible AndAlso btnIR_F2.Enabled Then
                        HELPER_IRAL_UserButtonResponse("IR", "F2")
                        e.Handled = True
                    End If

                Case Keys.F3
                    If btnIR_F3.Visible AndAlso btnIR_F3.Enabled Then
                        HELPER_IRAL_UserButtonResponse("IR", "F3")
                        e.Handled = True
                    End If

                Case Keys.F4
                    If btnIR_F4.Visible AndAlso btnIR_F4.Enabled Then
                        HELPER_IRAL_UserButtonResponse("IR", "F4")
                        e.Handled = True
                    End If

            End Select

        ElseIf m_TASK Is Task_TM_AL Then
            Select Case e.KeyCode

                Case Keys.F1
                    If btnAL_F1.Visible AndAlso btnAL_F1.Enabled Then
                        HELPER_IRAL_UserButtonResponse("AL", "F1")
                        e.Handled = True
                    End If

                Case Keys.F2
                    If btnAL_F2.Visible AndAlso btnAL_F2.Enabled Then
                        HELPER_IRAL_UserButtonResponse("AL", "F2")
                        e.Handled = True
                    End If

                Case Keys.F3
                    If btnAL_F3.Visible AndAlso btnAL_F3.Enabled Then
                        HELPER_IRAL_UserButtonResponse("AL", "F3")
                        e.Handled = True
                    End If

                Case Keys.F4
                    If btnAL_F4.Visible AndAlso btnAL_F4.Enabled Then
                        HELPER_IRAL_UserButtonResponse("AL", "F4")
                        e.Handled = True
                    End If

            End Select

        End If

        If e.KeyCode = Keys.ShiftKey AndAlso e.KeyValue = Keys.ShiftKey AndAlso e.Control = False AndAlso e.Alt = False Then
            m_bShiftKeyDown = True
        End If
    End Sub

    Private Sub WebTMSUI4_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' The KeyUp handler clears the flag on every view, with the same Shift-alone test as
        ' KeyDown.
        If e.KeyCode = Keys.ShiftKey AndAlso e.KeyValue = Keys.ShiftKey AndAlso e.Control = False AndAlso e.Alt = False Then
            m_bShiftKeyDown = False
        End If
    End Sub

#End Region

#Region "INIT OBJECTS OF WEBTMS"


    ''' <summary>
    ''' This runs first in Load. It captures the default task colour, builds the fonts and blank
    ''' annotation bitmaps, starts both workers, and loads the map pins.
    ''' </summary>
    Private Sub INIT_WebTMS_CLASS()

        ' Setup fonts
        m_TaskForeColor_Default = Task_TM_Welcome.ForeColor
        ' The bold and regular fonts share family and size (8.25 pt), so the hover effect changes
        ' only the weight and the label width stays close.
        m_TaskOverFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        m_TaskFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))

        'Setup "Annotation" images
        m_Image_OLR = New Bitmap(32, 14, Imaging.PixelFormat.Format24bppRgb)
        m_Image_IR = New Bitmap(32, 14, Imaging.PixelFormat.Format24bppRgb)
        m_Image_AL = New Bitmap(32, 14, Imaging.PixelFormat.Format24bppRgb)
        m_Image_Messages = New Bitmap(32, 14, Imaging.PixelFormat.Format24bppRgb)
        m_Image_Clipboard = New Bitmap(48, 16, Imaging.PixelFormat.Format32bppPArgb)

        ' Setup autoprinting thread "parameter" class and thread
        m_Thread_AutoPrintTickets_Param = New CAutoPrintThreadParam(m_AppData)
        ' The thread is then initiated.
        m_Thread_AutoPrintTickets = New CAutoPrintThread()
        ' Start the Autoprinting thread
        m_Thread_AutoPrintTickets.Start(m_Thread_AutoPrintTickets_Param)

        ' Setup the Online Monitor thread
        m_Thread_OnlineMonitor = New COnlineMonitorThread(m_AppData)
        ' Start the Online Monitor thread
        m_Thread_OnlineMonitor.Start()

        'Setup and initialize code for emergency alerts
        m_EMER_ALERT = New CEmergencyAlert(m_AppData)

        ' Setup OverView Graph control
        m_Map = PictureBoxMap
        ' This loads an embedded resource from the form type's assembly, with the name resolved in
        ' that type's namespace. It throws if the resource is missing, which would stop Load here.
        m_Image_MapPins = New Bitmap(Me.GetType, "WebTMS_MAP_PINS.bmp")
    End Sub

#End Region

End Class
