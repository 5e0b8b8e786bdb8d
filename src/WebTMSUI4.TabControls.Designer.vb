Partial Public Class WebTMSUI4
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Friend WithEvents ListView_PosRespQueue As System.Windows.Forms.ListView
	Friend WithEvents Panel_PosResp_TOP As System.Windows.Forms.Panel
    Friend WithEvents PictureBoxPosResp As System.Windows.Forms.PictureBox
    Friend WithEvents Label_PosRespQueueSize As System.Windows.Forms.Label
    Friend WithEvents Tab_MAP As System.Windows.Forms.TabPage
    Friend WithEvents Panel_MAP_BOTTOM As System.Windows.Forms.Panel
    Friend WithEvents PictureBoxMap As System.Windows.Forms.PictureBox
    Friend WithEvents Panel_MAP_TOP As System.Windows.Forms.Panel
    Friend WithEvents ComboBoxMAP_SourceScope As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxMAP_Locator As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxMAP_Member As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxMAP_LocalArea As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnMapSelectedTickets As System.Windows.Forms.Button
    Friend WithEvents ComboBoxMAP_Source As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxMAP_Center As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Tab_TM_AL As System.Windows.Forms.TabPage
    Friend WithEvents Panel_AL_MIDDLE As System.Windows.Forms.Panel
    Friend WithEvents ListView_AL As System.Windows.Forms.ListView
    Friend WithEvents Panel_AL_BOTTOM As System.Windows.Forms.Panel
    Friend WithEvents ListView_AL_DETAILS As System.Windows.Forms.ListView
    Friend WithEvents Panel_AL_TOP As System.Windows.Forms.Panel
    Friend WithEvents Label_AL_F4 As System.Windows.Forms.Label
    Friend WithEvents btnAL_F4 As System.Windows.Forms.Button
    Friend WithEvents Label_AL_F3 As System.Windows.Forms.Label
    Friend WithEvents btnAL_F3 As System.Windows.Forms.Button
    Friend WithEvents Label_AL_F2 As System.Windows.Forms.Label
    Friend WithEvents btnAL_F2 As System.Windows.Forms.Button
    Friend WithEvents Label_AL_F1 As System.Windows.Forms.Label
    Friend WithEvents btnAL_F1 As System.Windows.Forms.Button
    Friend WithEvents Label_Tickets_AL As System.Windows.Forms.Label
    Friend WithEvents ComboBoxCenter_AL As System.Windows.Forms.ComboBox
    Friend WithEvents LabelCenter_AL As System.Windows.Forms.Label
    Friend WithEvents LabelLocator_AL As System.Windows.Forms.Label
    Friend WithEvents ComboBoxLocator_AL As System.Windows.Forms.ComboBox
    Friend WithEvents LabelMemberCode_AL As System.Windows.Forms.Label
    Friend WithEvents ComboBoxMemberCode_AL As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage_REPORT_List As System.Windows.Forms.TabPage
    Friend WithEvents Panel_REPORT_LIST_BOTTOM As System.Windows.Forms.Panel
    Friend WithEvents ListViewReports As System.Windows.Forms.ListView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label_REPORTS_COUNT As System.Windows.Forms.Label
    Friend WithEvents TabPage_REPORT_View As System.Windows.Forms.TabPage
    Friend WithEvents Tab_TM_Clipboard As System.Windows.Forms.TabPage
    Friend WithEvents Panel_Clipboard_FILL As System.Windows.Forms.Panel
    Friend WithEvents ListView_Clipboard As System.Windows.Forms.ListView
#End Region 
End Class
