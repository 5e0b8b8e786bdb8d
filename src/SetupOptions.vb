' Declares the settings dialog as a partial Windows Forms class. It holds the fields for the
' dialog's tab pages, list views, check boxes, combo boxes, text boxes and buttons. It also has a
' constructor that builds them through InitializeComponent and a Dispose override that releases
' the designer's component container. Every control field is Friend WithEvents, so handlers in the
' class can attach with Handles clauses and other code in the same assembly can read or set the
' controls.
Partial Public Class SetupOptions
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Public and Nothing when the form is constructed, so any code that uses it must allow for
    ''' Nothing until something assigns it.
    ''' </summary>
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' The 64 is only the ArrayList's starting capacity. The list begins empty and grows past 64
    ''' items without error.
    ''' </summary>
    Private m_USER_OPTIONS As New ArrayList(64)

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The control fields below stay Nothing until InitializeComponent returns, so code that reads
    ''' them has to run after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' disposing is True when reached through Dispose() and False when reached from the finalizer.
    ''' Managed components are released only in the first case, because during finalization they may
    ''' already have been finalized.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the form has no designer components that need it, and the
        ' IsNot check keeps that case from throwing.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths, so the form's own resources are released even when
        ' components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents ListViewColumnsIR As System.Windows.Forms.ListView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage_ColumnsIR As System.Windows.Forms.TabPage
    Friend WithEvents TabPage_ColumnsAL As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ListViewColumnsAL As System.Windows.Forms.ListView
    Friend WithEvents btnSaveIRColumnOrder As System.Windows.Forms.Button
    Friend WithEvents btnSaveALColumnOrder As System.Windows.Forms.Button
    Friend WithEvents TabPage_Options As System.Windows.Forms.TabPage
    Friend WithEvents TabPage_UserButtons As System.Windows.Forms.TabPage
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal clamped between Minimum and Maximum, so code treating it as
    ''' a whole number needs a conversion.
    ''' </summary>
    Friend WithEvents NumericUpDown_OPT_RefreshTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_OPT_AutoRefreshEnable As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtUSRBTN_F1 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtUSRBTN_F8 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage_Alerts As System.Windows.Forms.TabPage
    Friend WithEvents btnOPT_TestSound As System.Windows.Forms.Button
    Friend WithEvents CheckBox_OPT_ALERT_OnlyNewTickets As System.Windows.Forms.CheckBox
    Friend WithEvents btnOPT_BrowseWaveFile As System.Windows.Forms.Button
    Friend WithEvents txtOPT_WaveFilename As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox_OPT_PlaySoundFrom As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_OPT_AlertArea As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox_OPT_EmergencyAlertEnabled As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' ShowDialog returns a DialogResult, and FileName holds a chosen path only when that result is
    ''' OK.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CheckBox_OPT_AutoClosePostDlg As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_OPT_AutoCloseAssignDlg As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_OPT_SORT_EMER_TOP As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_OPT_Highlight_EMER As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxColor_EMER As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxColor_RUSH As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxColor_SHRT As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox_OPT_Highlight_RUSH As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_OPT_Highlight_SHRT As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxColor_DUE As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_OPT_Highlight_DUE As System.Windows.Forms.CheckBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_OPT_StartupView As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_USRBTN_F8 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_USRBTN_F7 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_USRBTN_F6 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_USRBTN_F5 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_USRBTN_F4 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_USRBTN_F3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_USRBTN_F2 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' The user-button rows are declared as eight combo boxes and eight text boxes, F1 through F8,
    ''' matched by their name suffix.
    ''' </summary>
    Friend WithEvents ComboBox_USRBTN_F1 As System.Windows.Forms.ComboBox
    Friend WithEvents txtUSRBTN_F7 As System.Windows.Forms.TextBox
    Friend WithEvents txtUSRBTN_F6 As System.Windows.Forms.TextBox
    Friend WithEvents txtUSRBTN_F5 As System.Windows.Forms.TextBox
    Friend WithEvents txtUSRBTN_F4 As System.Windows.Forms.TextBox
    Friend WithEvents txtUSRBTN_F3 As System.Windows.Forms.TextBox
    Friend WithEvents txtUSRBTN_F2 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' ComboBox.Text and SelectedItem give a string or an object, so the four margin values must be
    ''' parsed before numeric use, and parsing can fail on typed text.
    ''' </summary>
    Friend WithEvents ComboBox_OPT_PrintMargin_Top As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_OPT_PrintMargin_Bottom As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents ComboBox_OPT_PrintMargin_Right As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    ''' <summary>
    ''' SelectedItem is Nothing while no entry is chosen, so code that reads the printer choice has
    ''' to allow for that.
    ''' </summary>
    Friend WithEvents ComboBox_OPT_AutoPrintPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_OPT_PrintMargin_Left As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_OPT_AutoPrintEnabled As System.Windows.Forms.CheckBox

End Class
