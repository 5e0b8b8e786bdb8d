Partial Class SetupOptions
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown_OPT_DueHours As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox_OPT_ClipboardRemove As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxIR_INITSORT As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxAL_INITSORT As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox_OPT_MaximizeViewTicketWindow As System.Windows.Forms.CheckBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents CheckedListBoxAlarmTicketPriorities As System.Windows.Forms.CheckedListBox

    Friend WithEvents CheckBox_OPT_Highlight_MEET As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxColor_MEET As System.Windows.Forms.ComboBox
End Class
