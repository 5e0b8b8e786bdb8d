' Posts grid add and delete selections to the server on a background thread. Start stores the
' parameters and launches Run, which raises Started, calls PerformFunction and raises Stopped with
' the outcome. PerformFunction packs each grid into a fixed-width text record and sends groups of
' up to 100 records through BATCH_POST_GRIDS. After each post it raises StatusUpdate with the
' cumulative count. All events are raised on the worker thread, not the caller's. Error text is
' handed back through m_PARAM.m_AppData.m_szLastError.
Option Strict On
Option Explicit On 

Imports System.Threading
Imports System.Text

Public Class FormAssignmentGridPolyPostThread

    Public Event Started()
    Public Event Stopped(ByVal bSuccess As Boolean)
    Public Event StatusUpdate(ByVal nItem As Integer)

    Private m_Thread As Thread
    Private m_PARAM As FormAssignmentPostParam = Nothing
    Public m_bCancel As Boolean = False

    Public Sub Start(ByVal theParam As FormAssignmentPostParam)

        'store the incoming params
        m_PARAM = theParam

        'define and create the thread
        Dim threadStart As ThreadStart = New ThreadStart(AddressOf Me.Run)
        m_Thread = New Thread(threadStart)
        m_Thread.Name = "FormPostResponseProcessThread"
        m_Thread.Start()

    End Sub

    Public Sub Run()

        'raise the started event
        RaiseEvent Started()

        'perform the main function
        Try
            ' The flag is cleared first so that it reads False if PerformFunction throws before
            ' returning.
            m_PARAM.m_bSuccess = False
            m_PARAM.m_bSuccess = PerformFunction()
        Catch e As System.Exception
            ' Any exception ends the run as a failure, and its message, source and stack trace
            ' become the error text the caller shows.
            m_PARAM.m_AppData.m_szLastError = String.Concat(e.Message, vbNewLine, vbNewLine, e.Source, vbNewLine, vbNewLine, e.StackTrace)
            m_PARAM.m_bSuccess = False
        End Try

        'raise the stopped event
        RaiseEvent Stopped(m_PARAM.m_bSuccess)

    End Sub

    Public Function PerformFunction() As Boolean

        Dim grid As CGrid

        Dim bSuccess As Boolean = True

        Dim SB_GRID_DATA As New StringBuilder(4096)

        Dim nNumInBatch As Integer = 0
        Dim nNumProcessed As Integer = 0

        For Each grid In m_PARAM.m_GRIDS

            If (grid.NewGrid) Then
                ' The flag is A for a new grid and D otherwise, and it leads each record.
                SB_GRID_DATA.Append("A")
            Else
                SB_GRID_DATA.Append("D")
            End If

            ' Weight is clamped to 1..999 so that it fits its 3-character field. This writes the
            ' clamped value back into the grid object itself.
            If (grid.m_weight < 1) Then
                grid.m_weight = 1
            End If
            If (grid.m_weight > 999) Then
                grid.m_weight = 999
            End If

            ' Each record is left-aligned and padded to 3 + 16 + 16 characters after the flag, for
            ' 36 in all; for example weight 5 becomes "5  ". The alignment only pads and never
            ' truncates, so a longer value would shift the fields that follow it.
            SB_GRID_DATA.AppendFormat("{0,-3:G}{1,-16:G}{2,-16:G}", grid.m_weight, grid.m_member_code, grid.m_grid)

            nNumInBatch = nNumInBatch + 1
            ' A failed batch marks the whole run as failed but does not stop later batches, so
            ' m_szLastError ends up holding the message from the last batch that failed.
            If (nNumInBatch = 100) Then
                If (Not BATCH_POST_GRIDS(SB_GRID_DATA)) Then
                    bSuccess = False
                End If

                nNumProcessed = nNumProcessed + nNumInBatch
                nNumInBatch = 0
                ' The buffer is emptied for reuse so that the next batch starts with no leftover
                ' records.
                SB_GRID_DATA.Length = 0

                RaiseEvent StatusUpdate(nNumProcessed)
            End If

        Next

        'post any remaining batches
        If (nNumInBatch > 0) Then

            nNumProcessed = nNumProcessed + nNumInBatch

            If (Not BATCH_POST_GRIDS(SB_GRID_DATA)) Then
                bSuccess = False
            End If

            RaiseEvent StatusUpdate(nNumProcessed)
        End If

        Return (bSuccess)

    End Function

    Private Function BATCH_POST_GRIDS(ByRef SB_GRID_DATA As StringBuilder) As Boolean

        Dim bSuccess As Boolean = True
        Dim dataset As DataSet = Nothing
        Dim datarow As DataRow

        Dim nResultCode As Integer = 0
        Dim szSQL As String = Nothing
        Dim szResultText As String
        Dim szError As String = Nothing

        Dim datatable As DataTable

        Dim nCountProc As Integer
        Dim nCountAdd As Integer
        Dim nCountDel As Integer

        Select Case m_PARAM.m_Target
            Case AssignmentEditTarget.AreaAssign
                ' Single quotes are doubled in every value placed inside a quoted SQL literal. The
                ' area target passes a numeric area id unquoted, while the auto target passes a
                ' quoted account string.
                szSQL = String.Format("EXEC WTM_AreaAssign_PostGridSelections {0},'{1}',{2},'{3}','{4}',{5},'{6}'", _
                                      m_PARAM.m_AppData.CID, _
                                      m_PARAM.m_AppData.ServerUsername.Replace("'", "''"), _
                                      m_PARAM.m_nCID, _
                                      m_PARAM.m_szST.Replace("'", "''"), _
                                      m_PARAM.m_szCO.Replace("'", "''"), _
                                      m_PARAM.m_nAreaID, _
                                      SB_GRID_DATA.ToString().Replace("'", "''"))
            Case AssignmentEditTarget.AutoAssign
                szSQL = String.Format("EXEC WTM_AutoAssign_PostGridSelections {0},'{1}',{2},'{3}','{4}','{5}','{6}'", _
                                      m_PARAM.m_AppData.CID, _
                                      m_PARAM.m_AppData.ServerUsername.Replace("'", "''"), _
                                      m_PARAM.m_nCID, _
                                      m_PARAM.m_szST.Replace("'", "''"), _
                                      m_PARAM.m_szCO.Replace("'", "''"), _
                                      m_PARAM.m_szAccount.Replace("'", "''"), _
                                      SB_GRID_DATA.ToString().Replace("'", "''"))
        End Select

        ' Only the first row of the first table is read, and its result_code and result_text
        ' decide the outcome of this batch.
        dataset = m_PARAM.m_AppData.LANLETRA_GetDataSet(szSQL, False, szError)
        If (CMUtility.ValidateDataset(dataset)) Then

            datatable = dataset.Tables(0)
            datarow = datatable.Rows(0)

            nResultCode = CType(datarow("result_code"), Integer)
            szResultText = CType(datarow("result_text"), String)
            nCountProc = CType(datarow("count_proc"), Integer)
            nCountAdd = CType(datarow("count_add"), Integer)
            nCountDel = CType(datarow("count_del"), Integer)

            ' A result_code of 0 means the server rejected the batch, and its result_text becomes
            ' the error shown to the user.
            If (nResultCode = 0) Then
                m_PARAM.m_AppData.m_szLastError = szResultText
                bSuccess = False
            End If

        Else

            m_PARAM.m_AppData.m_szLastError = "No Response From Server"
            bSuccess = False

        End If

        Return (bSuccess)

    End Function

End Class
