Option Strict Off
Option Explicit On
Public Class FormAdmin_ResponseCodes

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


    Public m_AppData As AppData = Nothing


    '== MEMBER VARIABLES

    Public m_bDataModified As Boolean = False


    '=== FORM LOAD

    Private Sub FormAdmin_ResponseCodes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        InitControls()
        InitControlData()


        UpdateUI()
    End Sub

    Private Sub InitControls()
        If (m_AppData.GET_USES_POSITIVE_RESPONSE) Then
            Me.Label_Message.Text = "Specify Response Codes you wish to use with WebTMS.  If a new response code is added, you then need to go into +Response setup and specify the +Response translation code."
        Else
            Me.Label_Message.Text = "Specify Response Codes you wish to use with WebTMS."
        End If

        ListViewResponseCodes.Columns.Add("Code", 80, HorizontalAlignment.Left)
        ListViewResponseCodes.Columns.Add("Completes", 80, HorizontalAlignment.Left)
        ListViewResponseCodes.Columns.Add("Description", 80, HorizontalAlignment.Left)
    End Sub

    Private Sub InitControlData()
        Dim R As CCustomer_ResponseCodes

        For Each R In m_AppData.m_DATA_CUSTOMER_RESPONSE_CODES
            Call LISTVIEW_ADD(R)
        Next

        CMUtility.ResizeListViewColumnsToFit(ListViewResponseCodes)
    End Sub

    Private Sub LISTVIEW_ADD(ByRef R As CCustomer_ResponseCodes)
        Dim L As ListViewItem

        L = ListViewResponseCodes.Items.Add(R.m_response_code)
        L.SubItems.Add(IIf(R.m_completes, "Yes", "No"))
        L.SubItems.Add(R.m_description)

        L.Tag = R
    End Sub

    Private Sub LISTVIEW_UPDATE(ByRef LVI As ListViewItem, ByRef R As CCustomer_ResponseCodes)
        LVI.Text = R.m_response_code
        LVI.SubItems(1).Text = IIf(R.m_completes, "Yes", "No")
        LVI.SubItems(2).Text = R.m_description
    End Sub


    '== UPDATE UI

    Private Sub UpdateUI()
        Dim nSelected As Integer

        nSelected = Me.ListViewResponseCodes.SelectedItems.Count

        btnNew.Enabled = True
        btnEdit.Enabled = (nSelected = 1)
        btnDelete.Enabled = (nSelected = 1)
    End Sub


    '=== LISTVIEW

    Private Sub ListViewResponseCodes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewResponseCodes.SelectedIndexChanged
        UpdateUI()
    End Sub


    '=== NEW / EDIT / DELETE

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim R As New CCustomer_ResponseCodes
        Dim diagRC As FormAdmin_ResponseCodeEdit
        Dim DR As System.Windows.Forms.DialogResult

        diagRC = New FormAdmin_ResponseCodeEdit
        diagRC.m_AppData = Me.m_AppData
        diagRC.m_RESPONSE_CODE = R
        diagRC.m_MODE = DialogMode.ModeAddNew

        DR = diagRC.ShowDialog(Me)
        diagRC.Dispose()

        If (DR = Windows.Forms.DialogResult.OK) Then
            LISTVIEW_ADD(R)

            Me.m_bDataModified = True
        End If

        UpdateUI()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim L As ListViewItem
        Dim R As CCustomer_ResponseCodes
        Dim diagRC As FormAdmin_ResponseCodeEdit
        Dim DR As System.Windows.Forms.DialogResult

        If (Me.ListViewResponseCodes.SelectedItems.Count <> 1) Then Exit Sub

        L = Me.ListViewResponseCodes.SelectedItems(0)
        R = L.Tag

        diagRC = New FormAdmin_ResponseCodeEdit
        diagRC.m_AppData = Me.m_AppData
        diagRC.m_RESPONSE_CODE = New CCustomer_ResponseCodes(R)
        diagRC.m_MODE = DialogMode.ModeEditExisting

        DR = diagRC.ShowDialog(Me)

        '-- Update changes
        If (DR = Windows.Forms.DialogResult.OK) Then
            R.CopyFrom(diagRC.m_RESPONSE_CODE)

            LISTVIEW_UPDATE(L, R)

            Me.m_bDataModified = True
        End If

        diagRC.Dispose()

        UpdateUI()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim nResult As Integer
        Dim sMsg As String
        Dim L As ListViewItem
        Dim R As CCustomer_ResponseCodes
        Dim SQL As String
        Dim bSuccess As Boolean
        Dim sError As String

        If (Me.ListViewResponseCodes.SelectedItems.Count <> 1) Then Exit Sub

        L = Me.ListViewResponseCodes.SelectedItems(0)
        R = L.Tag

        '-- Confirm the delete
        sMsg = String.Format("Delete Response Code {0}?", R.m_response_code)

        nResult = MsgBox(sMsg, MsgBoxStyle.Question + MsgBoxStyle.OKCancel)
        If (nResult = MsgBoxResult.OK) Then
            '-- Perform the delete
            SQL = String.Format("EXEC WTM_CustomerResponseCodes_DELETE {0}, '{1}', {2}", _
                        Me.m_AppData.CID, Replace(Me.m_AppData.ServerUsername, "'", "''"), _
                        R.GET_SQL_VALUES_FOR_DELETE)

            bSuccess = Me.m_AppData.WTM_EXEC(SQL, False, "Deleting Response Code", Me, sError)

            If (bSuccess) Then
                ListViewResponseCodes.Items.Remove(L)

                Call Me.m_AppData.REMOVE_CUSTOMER_RESPONSE_CODE(R)

                Me.m_bDataModified = True
            Else
                sMsg = String.Format("Operation Failed: {0}", sError)
                MsgBox(sMsg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
            End If
        End If

        UpdateUI()
    End Sub
End Class
