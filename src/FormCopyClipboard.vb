' Exports the rows of a ticket ListView, passed in through m_ListViewTickets, as column-aligned
' plain text, quoted CSV or tab-separated text for Excel. Nothing is produced until the dialog
' closes with OK. At that point the Closing handler copies the radio buttons and check boxes into
' the m_ fields, and COPY_TO_CLIPBOARD hands off to one of three builders. The chosen builder
' turns all rows, or only the selected ones, into one string and puts it on the clipboard; that
' same string may then be written to a file. The caller must assign m_ListViewTickets before the
' form loads, because Load reads its selection.
Option Explicit On
Imports System.Text

Public Class FormCopyClipboard

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Values are numbered from 1; COPY_TO_CLIPBOARD returns an empty string for any value outside
    ''' these three.
    ''' </summary>
    Public Enum TicketSearchCopyFormat
        Format_Plain_Text = 1
        Format_CSV_Text = 2
        Format_Excel_Text = 3
    End Enum

    ''' <summary>
    ''' Must be set by the caller before the form is shown; Load and all three builders dereference
    ''' it without a Nothing check.
    ''' </summary>
    Public m_ListViewTickets As System.Windows.Forms.ListView = Nothing
    ''' <summary>
    ''' This default survives only if no format radio button is checked at close; the two flags
    ''' below are always overwritten from their check boxes in the Closing handler.
    ''' </summary>
    Dim m_nFormat As TicketSearchCopyFormat = FormCopyClipboard.TicketSearchCopyFormat.Format_Plain_Text
    Dim m_bIncludeHeaders As Boolean = True
    Dim m_bSelectionOnly As Boolean = False

    Private Sub FormCopyClipboard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Shows the UI thread's apartment state, which matters because the Clipboard class needs a
        ' single-threaded apartment.
        Label_STA.Text = System.Threading.Thread.CurrentThread.ApartmentState.ToString
        ' Selection-only export is offered only when the list has selected rows when the form
        ' opens.
        If m_ListViewTickets.SelectedItems.Count > 0 Then
            CheckBoxSelectionOnly.Enabled = True
        Else
            CheckBoxSelectionOnly.Enabled = False
        End If
        UpdateUI()
    End Sub

    ''' <summary>
    ''' The filename box and Browse button are usable only while saving to a file is ticked; this
    ''' also runs on every change of that box.
    ''' </summary>
    Private Sub UpdateUI()
        TextBoxFilename.Enabled = CheckBoxSaveToFile.Checked
        btnBrowse.Enabled = CheckBoxSaveToFile.Checked
    End Sub

    Private Sub FormCopyClipboard_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closing without OK, such as Cancel or the window's close button, exits without copying
        ' or saving anything.
        If Not Me.DialogResult = DialogResult.OK Then
            Return
        End If

        Dim bSaveToFile As Boolean = Me.CheckBoxSaveToFile.Checked
        Dim szFilename As String = Me.TextBoxFilename.Text.Trim()
        If bSaveToFile AndAlso szFilename.Length = 0 Then
            MsgBox("Filename not specified.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Save")
            ' Cancelling the close keeps the dialog open so the user can enter a filename.
            e.Cancel = True
            Return
        End If

        ' The checks run in order, so if several were checked the last one wins; if none is, the
        ' previous format is kept.
        If Me.RadioButtonText.Checked Then
            m_nFormat = FormCopyClipboard.TicketSearchCopyFormat.Format_Plain_Text
        End If
        If Me.RadioButtonCSV.Checked Then
            m_nFormat = FormCopyClipboard.TicketSearchCopyFormat.Format_CSV_Text
        End If
        If Me.RadioButtonExcel.Checked Then
            m_nFormat = FormCopyClipboard.TicketSearchCopyFormat.Format_Excel_Text
        End If

        m_bIncludeHeaders = Me.CheckBoxColumnHeaders.Checked
        m_bSelectionOnly = Me.CheckBoxSelectionOnly.Checked

        ' The clipboard copy happens first. A clipboard failure only shows a message, so the text
        ' is still returned and saved.
        Dim szText As String = COPY_TO_CLIPBOARD()

        If Not bSaveToFile Then
            Return
        End If

        SAVE_TO_FILE(szFilename, szText)
    End Sub

    ''' <summary>
    ''' Opening the path with this StreamWriter constructor replaces any existing file; a failure to
    ''' open or write is reported in a message box and not rethrown.
    ''' </summary>
    Private Sub SAVE_TO_FILE(ByVal szFilename As String, ByRef szText As String)
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            sw = New System.IO.StreamWriter(szFilename)
            sw.Write(szText)
            sw.Close()
            ' Clearing the reference after a successful close stops the Finally block closing it
            ' again; if Write throws, Finally closes the half-written file.
            sw = Nothing
        Catch ex As Exception
            MsgBox("Error writing to file:" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Information)
        Finally
            If sw IsNot Nothing Then
                sw.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches on the format chosen in the Closing handler; each builder both sets the clipboard
    ''' and returns the same text.
    ''' </summary>
    Private Function COPY_TO_CLIPBOARD() As String
        Select Case m_nFormat
            Case FormCopyClipboard.TicketSearchCopyFormat.Format_Plain_Text
                Return COPY_TO_CLIPBOARD_PLAIN_TEXT()
            Case FormCopyClipboard.TicketSearchCopyFormat.Format_CSV_Text
                Return COPY_TO_CLIPBOARD_CSV_TEXT()
            Case FormCopyClipboard.TicketSearchCopyFormat.Format_Excel_Text
                Return COPY_TO_CLIPBOARD_EXCEL_TEXT()
        End Select
        Return String.Empty
    End Function

    ''' <summary>
    ''' Pads each column to the width of its longest text so columns line up. For example, columns
    ''' ID and Status with one row 1042, Open give widths 4 and 6. The output is then "ID
    ''' Status", "----  ------" and "1042  Open  ".
    ''' </summary>
    Private Function COPY_TO_CLIPBOARD_PLAIN_TEXT() As String
        Dim sb As New System.Text.StringBuilder
        Dim c As System.Windows.Forms.ColumnHeader
        Dim iIndex, iCount As Integer
        Dim ilv As System.Collections.ICollection
        Dim lvi As ListViewItem
        Dim iItemCount As Integer
        Dim szItem As String
        Dim szFormat As String

        If m_bSelectionOnly Then
            ilv = Me.m_ListViewTickets.SelectedItems
        Else : ilv = Me.m_ListViewTickets.Items
        End If

        ' The column count sizes the width table and marks the last column, after which no
        ' separator is written.
        iItemCount = Me.m_ListViewTickets.Columns.Count

        ' The width table is indexed from 1, so entry k holds the width of column k; elements
        ' start at zero.
        Dim iMaxCharacterCount(iItemCount + 1) As Integer
        For iCount = 1 To iIndex
            iMaxCharacterCount(iCount) = 0
        Next

        '1. Determine Max Input Size of each field in set
        If m_bIncludeHeaders Then
            iIndex = 0
            For Each c In Me.m_ListViewTickets.Columns
                iIndex += 1
                If iMaxCharacterCount(iIndex) < c.Text.Length Then
                    iMaxCharacterCount(iIndex) = c.Text.Length
                End If
            Next
        End If

        ' Sub-item k-1 of each row widens column k, and headers are measured only when they will
        ' be printed.
        For Each lvi In ilv
            For iIndex = 1 To lvi.SubItems.Count
                If iMaxCharacterCount(iIndex) < lvi.SubItems(iIndex - 1).Text.Length Then
                    iMaxCharacterCount(iIndex) = lvi.SubItems(iIndex - 1).Text.Length
                End If
            Next
        Next

        If m_bIncludeHeaders Then
            ' Format: {0,-14:G20}{1,-10}
            iIndex = 0
            For Each c In Me.m_ListViewTickets.Columns
                iIndex += 1
                ' For a width of 6 this builds "{0,-6:G}", which left-aligns the text and pads it
                ' to 6 characters; longer text is not cut.
                szFormat = String.Format("{0}0,-{1}:G{2}", "{", iMaxCharacterCount(iIndex).ToString, "}")
                sb.AppendFormat(szFormat, c.Text)
                If iIndex < iItemCount Then
                    sb.Append("  ")
                End If
            Next
            sb.Append(ControlChars.NewLine)
            ' Format: {0,-14:G20}{1,-10}
            iIndex = 0
            For Each c In Me.m_ListViewTickets.Columns
                iIndex += 1
                szFormat = String.Format("{0}0,-{1}:G{2}", "{", iMaxCharacterCount(iIndex).ToString, "}")
                ' A dash rule under each header, as wide as that column.
                sb.AppendFormat(szFormat, New String("-"c, iMaxCharacterCount(iIndex)))
                If iIndex < iItemCount Then
                    sb.Append("  ")
                End If
            Next
            sb.Append(ControlChars.NewLine)
        End If

        For Each lvi In ilv
            For iIndex = 1 To lvi.SubItems.Count
                szItem = lvi.SubItems(iIndex - 1).Text

                ' A date ending in " PM" is written in the list's 24-hour form, so 3/5/2024 2:07 PM
                ' becomes 2024/03/05 14:07; " AM" is kept. Widths were measured before this, so such
                ' columns keep the extra padding.
                If szItem.Trim().Length >= 4 AndAlso _
                    szItem.EndsWith(" PM") AndAlso IsDate(szItem.Substring(0, szItem.Length - 3)) Then
                    szItem = CDate(szItem).ToString("yyyy/MM/dd HH:mm")
                End If
                szFormat = String.Format("{0}0,-{1}:G{2}", "{", iMaxCharacterCount(iIndex).ToString, "}")
                sb.AppendFormat(szFormat, szItem)
                ' Two spaces separate columns; none is added after the last one, though its
                ' padding remains.
                If iIndex < iItemCount Then
                    sb.Append("  ")
                End If
            Next
            sb.Append(ControlChars.NewLine)
        Next

        Try
            ' On failure the message box is shown, and the built text is still returned for the
            ' optional file save.
            Clipboard.SetDataObject(sb.ToString)
        Catch ex As Exception
            MsgBox(
                String.Format("Failed to copy to clipboard:{0}{0}{1}",
                ControlChars.NewLine, ex.Message),
                MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
        End Try

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Each value is wrapped in double quotes and followed by a tab, including the last one in a
    ''' line. Inner quotes are not doubled here.
    ''' </summary>
    Private Function COPY_TO_CLIPBOARD_EXCEL_TEXT() As String
        Dim sb As New System.Text.StringBuilder
        Dim c As System.Windows.Forms.ColumnHeader
        Dim iIndex, iCount As Integer
        Dim ilv As System.Collections.ICollection
        Dim lvi As ListViewItem
        Dim szItem As String
        If m_bIncludeHeaders Then
            For Each c In Me.m_ListViewTickets.Columns
                sb.AppendFormat("""{0}""{1}", c.Text, ControlChars.Tab)
            Next
            sb.Append(ControlChars.NewLine)
            ' A second newline leaves an empty line between the header line and the first row.
            sb.Append(ControlChars.NewLine)
        End If
        If m_bSelectionOnly Then
            ilv = Me.m_ListViewTickets.SelectedItems
        Else : ilv = Me.m_ListViewTickets.Items
        End If
        For Each lvi In ilv
            For iIndex = 0 To lvi.SubItems.Count - 1
                szItem = lvi.SubItems(iIndex).Text

                If szItem.Trim().Length >= 4 AndAlso _
                    szItem.EndsWith(" PM") AndAlso IsDate(szItem.Substring(0, szItem.Length - 3)) Then
                    ' Only the " PM" marker is removed, leaving the date and time as written,
                    ' while " AM" values stay unchanged.
                    szItem = szItem.Substring(0, szItem.Length - 3)
                End If
                sb.AppendFormat("""{0}""{1}", szItem, ControlChars.Tab)
            Next
            ' Rows end with a carriage return alone, unlike the header lines, which use NewLine.
            sb.Append(ControlChars.Cr)
        Next
        Try
            Clipboard.SetDataObject(sb.ToString)
        Catch ex As Exception
            MsgBox(
                String.Format("Failed to copy to clipboard:{0}{0}{1}",
                ControlChars.NewLine, ex.Message),
                MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
        End Try

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Header and row values are quoted with inner quotes doubled, so a comma or quote inside a
    ''' value stays in one field.
    ''' </summary>
    Private Function COPY_TO_CLIPBOARD_CSV_TEXT() As String
        Dim sb As New System.Text.StringBuilder
        Dim c As System.Windows.Forms.ColumnHeader
        Dim iIndex, iCount As Integer
        Dim ilv As System.Collections.ICollection
        Dim lvi As ListViewItem
        Dim szItem As String
        If m_bIncludeHeaders Then
            iIndex = 0
            For Each c In Me.m_ListViewTickets.Columns
                ' A comma goes before every header except the first, so no line ends with a comma.
                If iIndex > 0 Then
                    sb.Append(",")
                End If
                sb.AppendFormat("""{0}""", c.Text.Replace("""", """"""))
                iIndex += 1
            Next
            sb.Append(ControlChars.NewLine)
        End If
        If m_bSelectionOnly Then
            ilv = Me.m_ListViewTickets.SelectedItems
        Else : ilv = Me.m_ListViewTickets.Items
        End If
        For Each lvi In ilv
            For iIndex = 0 To lvi.SubItems.Count - 1
                szItem = lvi.SubItems(iIndex).Text

                If szItem.Trim().Length >= 4 AndAlso _
                    szItem.EndsWith(" PM") AndAlso IsDate(szItem.Substring(0, szItem.Length - 3)) Then
                    ' As in the Excel output, a trailing " PM" is dropped without converting the
                    ' time.
                    szItem = szItem.Substring(0, szItem.Length - 3)
                End If
                ' Each value is wrapped in quotes, with inner quotes doubled.
                sb.AppendFormat("""{0}""", szItem.Replace("""", """"""))
                ' A comma follows every value except the row's last sub-item.
                If iIndex < lvi.SubItems.Count - 1 Then
                    sb.Append(",")
                End If
            Next
            sb.Append(ControlChars.NewLine)
        Next
        Try
            Clipboard.SetDataObject(sb.ToString)
        Catch ex As Exception
            MsgBox(
                String.Format("Failed to copy to clipboard:{0}{0}{1}",
                ControlChars.NewLine, ex.Message),
                MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
        End Try

        Return sb.ToString
    End Function

    Private Sub CheckBoxSaveToFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxSaveToFile.CheckedChanged
        UpdateUI()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The chosen path only fills the filename box; nothing is written until the dialog closes
        ' with OK.
        Dim objDialog As SaveFileDialog = New SaveFileDialog

        objDialog.Filter = "Text Files (*.txt)|*.txt"
        objDialog.FilterIndex = 1
        objDialog.RestoreDirectory = True
        objDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        objDialog.Title = "Save To"
        objDialog.OverwritePrompt = True
        objDialog.AddExtension = True

        ' A cancelled dialog leaves the current filename unchanged.
        If objDialog.ShowDialog(Me) = DialogResult.OK Then
            Me.TextBoxFilename.Text = objDialog.FileName
        End If

        objDialog.Dispose()
        objDialog = Nothing
    End Sub

End Class
