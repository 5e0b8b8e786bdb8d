' Pairs one user setting with its text value and converts between that setting's enum member and
' the string name used for it. Each instance holds an option identifier fixed at construction and
' a value that callers may replace at any time. The shared GetOptionEnum and GetOptionName
' functions are inverse lookups over the same set of names: a name maps to its enum member and
' back to the identical string. The OptionName property is built on GetOptionName, so it depends
' on the option having a listed name.
Imports System.Data.SqlClient

''' <summary>
''' Marked serializable so instances can be copied as a whole, field by field, including the option
''' identifier and the current text value.
''' </summary>
<Serializable()> Public Class USER_OPTION
    ''' <summary>
    ''' The UNDEFINED default is always overwritten, because the only constructor assigns this
    ''' field.
    ''' </summary>
    Private m_nUserOption As UserOptionEnum = UserOptionEnum.UNDEFINED
    ''' <summary>
    ''' Every option's value is held as plain text, whether it stands for a flag, a count of
    ''' minutes, a colour or a printer, so callers convert it themselves.
    ''' </summary>
    Private m_szValue As String

    ''' <summary>
    ''' Neither argument is checked, so an instance can be built with UNDEFINED or with a Nothing
    ''' value.
    ''' </summary>
    Public Sub New(ByVal nUserOption As UserOptionEnum, ByVal szValue As String)
        m_nUserOption = nUserOption
        m_szValue = szValue
    End Sub

    Public ReadOnly Property OptionEnum() As UserOptionEnum
        Get
            Return m_nUserOption
        End Get
    End Property

    ''' <summary>
    ''' Computed on each read rather than stored; for an instance built with UNDEFINED or an
    ''' unlisted member, this property throws the exception raised by GetOptionName.
    ''' </summary>
    Public ReadOnly Property OptionName() As String
        Get
            Return GetOptionName(m_nUserOption)
        End Get
    End Property

    ''' <summary>
    ''' The only mutable part of the object; the option it belongs to cannot change after
    ''' construction.
    ''' </summary>
    Public Property Value() As String
        Get
            Return m_szValue
        End Get
        Set(ByVal Value As String)
            m_szValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Matches the whole string against each listed name and returns the member of the same
    ''' spelling, e.g. "AUTO_REFRESH_MINUTES" gives AUTO_REFRESH_MINUTES. No trimming or other
    ''' normalisation is done first, so " STARTUP_VIEW" with a leading space matches nothing. Unlike
    ''' GetOptionName, an unknown name is not an error here.
    ''' </summary>
    Public Shared Function GetOptionEnum(ByVal szOptName As String) As UserOptionEnum
        Select Case szOptName
            Case "ALERT_EMER_AREA"
                Return UserOptionEnum.ALERT_EMER_AREA

            Case "ALERT_EMER_ENABLED"
                Return UserOptionEnum.ALERT_EMER_ENABLED

            Case "ALERT_EMER_NEW_ONLY"
                Return UserOptionEnum.ALERT_EMER_NEW_ONLY

            Case "ALERT_SOUND"
                Return UserOptionEnum.ALERT_SOUND

            Case "ALERT_USER_WAV"
                Return UserOptionEnum.ALERT_USER_WAV

            Case "AUTO_PRINT_AL"
                Return UserOptionEnum.AUTO_PRINT_AL

            Case "AUTO_PRINT_AL_MARGIN_BOTTOM"
                Return UserOptionEnum.AUTO_PRINT_AL_MARGIN_BOTTOM

            Case "AUTO_PRINT_AL_MARGIN_LEFT"
                Return UserOptionEnum.AUTO_PRINT_AL_MARGIN_LEFT

            Case "AUTO_PRINT_AL_MARGIN_RIGHT"
                Return UserOptionEnum.AUTO_PRINT_AL_MARGIN_RIGHT

            Case "AUTO_PRINT_AL_MARGIN_TOP"
                Return UserOptionEnum.AUTO_PRINT_AL_MARGIN_TOP

            Case "AUTO_PRINT_AL_PRINTER"
                Return UserOptionEnum.AUTO_PRINT_AL_PRINTER

            Case "AUTO_REFRESH_ENABLED"
                Return UserOptionEnum.AUTO_REFRESH_ENABLED

            Case "AUTO_REFRESH_MINUTES"
                Return UserOptionEnum.AUTO_REFRESH_MINUTES

            Case "CLOSE_ASSIGNDLG_ON_SUCCESS"
                Return UserOptionEnum.CLOSE_ASSIGNDLG_ON_SUCCESS

            Case "CLOSE_RESPPOSTDLG_ON_SUCCESS"
                Return UserOptionEnum.CLOSE_RESPPOSTDLG_ON_SUCCESS

            Case "COLUMNS_AL"
                Return UserOptionEnum.COLUMNS_AL

            Case "COLUMNS_AL_ORDER"
                Return UserOptionEnum.COLUMNS_AL_ORDER

            ' The sort options use the singular "COLUMN_" prefix while the neighbouring column
            ' lists use "COLUMNS_", so "COLUMNS_AL_INIT_SORT" would fall through to UNDEFINED.
            Case "COLUMN_AL_INIT_SORT"
                Return UserOptionEnum.COLUMN_AL_INIT_SORT

            Case "COLUMNS_IR"
                Return UserOptionEnum.COLUMNS_IR

            Case "COLUMNS_IR_ORDER"
                Return UserOptionEnum.COLUMNS_IR_ORDER

            Case "COLUMN_IR_INIT_SORT"
                Return UserOptionEnum.COLUMN_IR_INIT_SORT

            Case "HIGHLIGHT_DUE"
                Return UserOptionEnum.HIGHLIGHT_DUE

            Case "HIGHLIGHT_DUE_COLOR"
                Return UserOptionEnum.HIGHLIGHT_DUE_COLOR

            Case "HIGHLIGHT_DUE_HOURS"
                Return UserOptionEnum.HIGHLIGHT_DUE_HOURS

            Case "HIGHLIGHT_EMER"
                Return UserOptionEnum.HIGHLIGHT_EMER

            Case "HIGHLIGHT_EMER_COLOR"
                Return UserOptionEnum.HIGHLIGHT_EMER_COLOR

            Case "HIGHLIGHT_MEET"
                Return UserOptionEnum.HIGHLIGHT_MEET

            Case "HIGHLIGHT_MEET_COLOR"
                Return UserOptionEnum.HIGHLIGHT_MEET_COLOR

            Case "HIGHLIGHT_RUSH"
                Return UserOptionEnum.HIGHLIGHT_RUSH

            Case "HIGHLIGHT_RUSH_COLOR"
                Return UserOptionEnum.HIGHLIGHT_RUSH_COLOR

            Case "HIGHLIGHT_SHRT"
                Return UserOptionEnum.HIGHLIGHT_SHRT

            Case "HIGHLIGHT_SHRT_COLOR"
                Return UserOptionEnum.HIGHLIGHT_SHRT_COLOR

            Case "SORT_EMER_TOP"
                Return UserOptionEnum.SORT_EMER_TOP

            Case "STARTUP_VIEW"
                Return UserOptionEnum.STARTUP_VIEW

            ' Sixteen entries follow, a CODE and a TEXT name for each of F1 through F8; each name
            ' maps only to its own member.
            Case "USER_RESP_BUTTON_F1_CODE"
                Return UserOptionEnum.USER_RESP_BUTTON_F1_CODE

            Case "USER_RESP_BUTTON_F1_TEXT"
                Return UserOptionEnum.USER_RESP_BUTTON_F1_TEXT

            Case "USER_RESP_BUTTON_F2_CODE"
                Return UserOptionEnum.USER_RESP_BUTTON_F2_CODE

            Case "USER_RESP_BUTTON_F2_TEXT"
                Return UserOptionEnum.USER_RESP_BUTTON_F2_TEXT

            Case "USER_RESP_BUTTON_F3_CODE"
                Return UserOptionEnum.USER_RESP_BUTTON_F3_CODE

            Case "USER_RESP_BUTTON_F3_TEXT"
                Return UserOptionEnum.USER_RESP_BUTTON_F3_TEXT

            Case "USER_RESP_BUTTON_F4_CODE"
                Return UserOptionEnum.USER_RESP_BUTTON_F4_CODE

            Case "USER_RESP_BUTTON_F4_TEXT"
                Return UserOptionEnum.USER_RESP_BUTTON_F4_TEXT

            Case "USER_RESP_BUTTON_F5_CODE"
                Return UserOptionEnum.USER_RESP_BUTTON_F5_CODE

            Case "USER_RESP_BUTTON_F5_TEXT"
                Return UserOptionEnum.USER_RESP_BUTTON_F5_TEXT

            Case "USER_RESP_BUTTON_F6_CODE"
                Return UserOptionEnum.USER_RESP_BUTTON_F6_CODE

            Case "USER_RESP_BUTTON_F6_TEXT"
                Return UserOptionEnum.USER_RESP_BUTTON_F6_TEXT

            Case "USER_RESP_BUTTON_F7_CODE"
                Return UserOptionEnum.USER_RESP_BUTTON_F7_CODE

            Case "USER_RESP_BUTTON_F7_TEXT"
                Return UserOptionEnum.USER_RESP_BUTTON_F7_TEXT

            Case "USER_RESP_BUTTON_F8_CODE"
                Return UserOptionEnum.USER_RESP_BUTTON_F8_CODE

            Case "USER_RESP_BUTTON_F8_TEXT"
                Return UserOptionEnum.USER_RESP_BUTTON_F8_TEXT

            ' Entries below sit outside the alphabetical run above; order does not affect the
            ' result because every case string is distinct.
            Case "CLIPBOARD_REMOVE_COMPLETED"
                Return UserOptionEnum.CLIPBOARD_REMOVE_COMPLETED

            Case "MAXIMIZE_VIEW_TICKET_WINDOW"
                Return UserOptionEnum.MAXIMIZE_VIEW_TICKET_WINDOW

            Case "ALERT_EMER_TICKET_PRIORITY"
                Return UserOptionEnum.ALERT_EMER_TICKET_PRIORITY

            ' Unrecognised names, including a Nothing argument, which matches no case, come back
            ' as UNDEFINED so callers can skip them instead of catching an error.
            Case Else
                Return UserOptionEnum.UNDEFINED
        End Select
    End Function

    ''' <summary>
    ''' Returns exactly the string that GetOptionEnum accepts for the same member, so converting a
    ''' name to a member and back gives the original text. A new option needs matching entries in
    ''' both functions, or one direction of the conversion fails.
    ''' </summary>
    Public Shared Function GetOptionName(ByVal nUserOption As UserOptionEnum) As String
        Select Case nUserOption
            Case UserOptionEnum.ALERT_EMER_AREA
                Return "ALERT_EMER_AREA"

            Case UserOptionEnum.ALERT_EMER_ENABLED
                Return "ALERT_EMER_ENABLED"

            Case UserOptionEnum.ALERT_EMER_NEW_ONLY
                Return "ALERT_EMER_NEW_ONLY"

            Case UserOptionEnum.ALERT_SOUND
                Return "ALERT_SOUND"

            Case UserOptionEnum.ALERT_USER_WAV
                Return "ALERT_USER_WAV"

            Case UserOptionEnum.AUTO_PRINT_AL
                Return "AUTO_PRINT_AL"

            Case UserOptionEnum.AUTO_PRINT_AL_MARGIN_BOTTOM
                Return "AUTO_PRINT_AL_MARGIN_BOTTOM"

            Case UserOptionEnum.AUTO_PRINT_AL_MARGIN_LEFT
                Return "AUTO_PRINT_AL_MARGIN_LEFT"

            Case UserOptionEnum.AUTO_PRINT_AL_MARGIN_RIGHT
                Return "AUTO_PRINT_AL_MARGIN_RIGHT"

            Case UserOptionEnum.AUTO_PRINT_AL_MARGIN_TOP
                Return "AUTO_PRINT_AL_MARGIN_TOP"

            Case UserOptionEnum.AUTO_PRINT_AL_PRINTER
                Return "AUTO_PRINT_AL_PRINTER"

            Case UserOptionEnum.AUTO_REFRESH_ENABLED
                Return "AUTO_REFRESH_ENABLED"

            Case UserOptionEnum.AUTO_REFRESH_MINUTES
                Return "AUTO_REFRESH_MINUTES"

            Case UserOptionEnum.CLOSE_ASSIGNDLG_ON_SUCCESS
                Return "CLOSE_ASSIGNDLG_ON_SUCCESS"

            Case UserOptionEnum.CLOSE_RESPPOSTDLG_ON_SUCCESS
                Return "CLOSE_RESPPOSTDLG_ON_SUCCESS"

            Case UserOptionEnum.COLUMNS_AL
                Return "COLUMNS_AL"

            Case UserOptionEnum.COLUMNS_AL_ORDER
                Return "COLUMNS_AL_ORDER"

            Case UserOptionEnum.COLUMN_AL_INIT_SORT
                Return "COLUMN_AL_INIT_SORT"

            Case UserOptionEnum.COLUMNS_IR
                Return "COLUMNS_IR"

            Case UserOptionEnum.COLUMNS_IR_ORDER
                Return "COLUMNS_IR_ORDER"

            Case UserOptionEnum.COLUMN_IR_INIT_SORT
                Return "COLUMN_IR_INIT_SORT"

            Case UserOptionEnum.HIGHLIGHT_DUE
                Return "HIGHLIGHT_DUE"

            Case UserOptionEnum.HIGHLIGHT_DUE_COLOR
                Return "HIGHLIGHT_DUE_COLOR"

            Case UserOptionEnum.HIGHLIGHT_DUE_HOURS
                Return "HIGHLIGHT_DUE_HOURS"

            Case UserOptionEnum.HIGHLIGHT_EMER
                Return "HIGHLIGHT_EMER"

            Case UserOptionEnum.HIGHLIGHT_EMER_COLOR
                Return "HIGHLIGHT_EMER_COLOR"

            Case UserOptionEnum.HIGHLIGHT_MEET
                Return "HIGHLIGHT_MEET"

            Case UserOptionEnum.HIGHLIGHT_MEET_COLOR
                Return "HIGHLIGHT_MEET_COLOR"

            Case UserOptionEnum.HIGHLIGHT_RUSH
                Return "HIGHLIGHT_RUSH"

            Case UserOptionEnum.HIGHLIGHT_RUSH_COLOR
                Return "HIGHLIGHT_RUSH_COLOR"

            Case UserOptionEnum.HIGHLIGHT_SHRT
                Return "HIGHLIGHT_SHRT"

            Case UserOptionEnum.HIGHLIGHT_SHRT_COLOR
                Return "HIGHLIGHT_SHRT_COLOR"

            Case UserOptionEnum.SORT_EMER_TOP
                Return "SORT_EMER_TOP"

            Case UserOptionEnum.STARTUP_VIEW
                Return "STARTUP_VIEW"

            Case UserOptionEnum.USER_RESP_BUTTON_F1_CODE
                Return "USER_RESP_BUTTON_F1_CODE"

            Case UserOptionEnum.USER_RESP_BUTTON_F1_TEXT
                Return "USER_RESP_BUTTON_F1_TEXT"

            Case UserOptionEnum.USER_RESP_BUTTON_F2_CODE
                Return "USER_RESP_BUTTON_F2_CODE"

            Case UserOptionEnum.USER_RESP_BUTTON_F2_TEXT
                Return "USER_RESP_BUTTON_F2_TEXT"

            Case UserOptionEnum.USER_RESP_BUTTON_F3_CODE
                Return "USER_RESP_BUTTON_F3_CODE"

            Case UserOptionEnum.USER_RESP_BUTTON_F3_TEXT
                Return "USER_RESP_BUTTON_F3_TEXT"

            Case UserOptionEnum.USER_RESP_BUTTON_F4_CODE
                Return "USER_RESP_BUTTON_F4_CODE"

            Case UserOptionEnum.USER_RESP_BUTTON_F4_TEXT
                Return "USER_RESP_BUTTON_F4_TEXT"

            Case UserOptionEnum.USER_RESP_BUTTON_F5_CODE
                Return "USER_RESP_BUTTON_F5_CODE"

            Case UserOptionEnum.USER_RESP_BUTTON_F5_TEXT
                Return "USER_RESP_BUTTON_F5_TEXT"

            Case UserOptionEnum.USER_RESP_BUTTON_F6_CODE
                Return "USER_RESP_BUTTON_F6_CODE"

            Case UserOptionEnum.USER_RESP_BUTTON_F6_TEXT
                Return "USER_RESP_BUTTON_F6_TEXT"

            Case UserOptionEnum.USER_RESP_BUTTON_F7_CODE
                Return "USER_RESP_BUTTON_F7_CODE"

            Case UserOptionEnum.USER_RESP_BUTTON_F7_TEXT
                Return "USER_RESP_BUTTON_F7_TEXT"

            Case UserOptionEnum.USER_RESP_BUTTON_F8_CODE
                Return "USER_RESP_BUTTON_F8_CODE"

            Case UserOptionEnum.USER_RESP_BUTTON_F8_TEXT
                Return "USER_RESP_BUTTON_F8_TEXT"

            Case UserOptionEnum.CLIPBOARD_REMOVE_COMPLETED
                Return "CLIPBOARD_REMOVE_COMPLETED"

            Case UserOptionEnum.MAXIMIZE_VIEW_TICKET_WINDOW
                Return "MAXIMIZE_VIEW_TICKET_WINDOW"

            Case UserOptionEnum.ALERT_EMER_TICKET_PRIORITY
                Return "ALERT_EMER_TICKET_PRIORITY"

            ' UNDEFINED lands here as well, so the marker returned for unknown names by
            ' GetOptionEnum cannot be turned back into a name and raises a general exception
            ' instead.
            Case Else
                Throw New System.Exception("Invalid User Option")
        End Select
    End Function
End Class
