''' <summary>
''' Shows a list of street names supplied by the caller and reports which one the user picked and
''' how it should be used. The caller fills m_ARR_SearchResults before showing the form. Either copy
''' button stores the selected string in m_szStreet, records the matching action and closes with
''' DialogResult.OK. Closing any other way leaves the action as Cancel.
''' </summary>
Public Class FormStreetSearchResults
    Public Enum StreetSearchResultsAction
        CopyToStreet = 1
        CopyToCross = 2
        Cancel = 3
    End Enum

    ''' <summary>
    ''' Must be set before the form loads; each element is converted to String as the list box is
    ''' filled.
    ''' </summary>
    Public m_ARR_SearchResults As ArrayList = Nothing
    Public m_szStreet As String
    ''' <summary>
    ''' Starts as Cancel and changes only when one of the copy buttons succeeds.
    ''' </summary>
    Public m_SearchResultsAction As StreetSearchResultsAction = StreetSearchResultsAction.Cancel

    Private Sub FormStreetSearchResults_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim szStreet As String

        For Each szStreet In Me.m_ARR_SearchResults
            Me.ListBoxSearchResults.Items.Add(szStreet)
        Next

        If Me.ListBoxSearchResults.Items.Count > 0 Then
            ' Selecting the first result lets the copy buttons work without an extra click.
            Me.ListBoxSearchResults.SelectedIndex = 0
        End If
    End Sub

    Private Sub FormStreetSearchResults_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    End Sub

    Private Sub btnCopyToStreet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyToStreet.Click
        ' Guards against an empty list or a cleared selection, since SelectedItem would then be
        ' Nothing.
        If Me.ListBoxSearchResults.SelectedItems.Count <> 1 Then
            MsgBox("No Street Feature selected.", MsgBoxStyle.Information)
            Return
        End If

        Me.DialogResult = DialogResult.OK
        Me.m_szStreet = DirectCast(Me.ListBoxSearchResults.SelectedItem, String)
        Me.m_SearchResultsAction = StreetSearchResultsAction.CopyToStreet
        Me.Close()
    End Sub

    Private Sub btnCopyToCross_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyToCross.Click
        If Me.ListBoxSearchResults.SelectedItems.Count <> 1 Then
            MsgBox("No Street Feature selected.", MsgBoxStyle.Information)
            Return
        End If

        Me.DialogResult = DialogResult.OK
        Me.m_szStreet = DirectCast(Me.ListBoxSearchResults.SelectedItem, String)
        Me.m_SearchResultsAction = StreetSearchResultsAction.CopyToCross
        Me.Close()
    End Sub
End Class
