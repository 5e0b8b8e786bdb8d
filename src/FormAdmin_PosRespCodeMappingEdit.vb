''' <summary>
''' Lets an admin pick which POS response code a customer response code maps to at one TM center,
''' and saves that choice when the dialog closes with OK. Load fills the list box with only the
''' codes of m_TM_CENTER and, in edit mode, preselects the code already mapped. Closing builds a new
''' mapping (add) or a copy of m_POS_RESP_MAPPING (edit), posts it through a stored procedure via
''' m_AppData, and writes it to m_POS_RESP_MAPPING only after the post succeeds. The caller sets the
''' "in" fields before showing the form, and edit mode also needs m_POS_RESP_MAPPING set.
''' </summary>
Public Class FormAdmin_PosRespCodeMappingEdit
    ' in
    Public m_AppData As AppData = Nothing
    ''' <summary>
    ''' Chooses insert or update in POST_DATA, and whether Load looks for a current selection.
    ''' </summary>
    Public m_MODE As DialogMode = DialogMode.ModeAddNew
    Public m_TM_CENTER As CTM_Centers = Nothing         ' Admin Mode: Pos Resp Mapping is done per TM Center (as it requires Pos T/A module support)
    Public m_RESP_CODE As CCustomer_ResponseCodes = Nothing
    ''' <summary>
    ''' Holds codes for every center; Load keeps entries whose m_center_id equals m_TM_CENTER's.
    ''' </summary>
    Public m_DATA_TM_CENTERS_POS_RESP_CODES As ArrayList = Nothing

    ' out
    Public m_POS_RESP_MAPPING As CCustomer_PosRespMapping = Nothing

#Region " on LOAD figure out ListBox selected index "
    Private Sub FormAdmin_PosRespCodeMappingEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Label_ResponseCode.Text = String.Format("{0}: {1}", _
            Me.m_RESP_CODE.m_response_code, _
            Me.m_RESP_CODE.m_description)
        Dim dataPosRespCode As CTM_CentersPosRespCodes
        Dim dataPosRespCodeSelected As CTM_CentersPosRespCodes = Nothing
        For Each dataPosRespCode In Me.m_DATA_TM_CENTERS_POS_RESP_CODES
            If dataPosRespCode.m_center_id = m_TM_CENTER.m_center_id Then
                Me.ListBoxPosResp.Items.Add(dataPosRespCode)

                If Me.m_MODE = DialogMode.ModeEditExisting Then
                    ' If several entries share the mapped code, the last one found is the one
                    ' selected.
                    If Me.m_POS_RESP_MAPPING.m_pos_resp_code = dataPosRespCode.m_code Then
                        dataPosRespCodeSelected = dataPosRespCode
                    End If
                End If
            End If
        Next

        ' In add mode nothing is preselected and no warning is shown.
        If dataPosRespCodeSelected Is Nothing Then
            If Me.m_MODE = DialogMode.ModeEditExisting Then
                MsgBox("Warning: Current +Response Code not found", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, Nothing)
            End If
        Else
            Me.ListBoxPosResp.SelectedItem = dataPosRespCodeSelected
        End If
    End Sub
#End Region

#Region " CLOSING and POST "
    Private Sub FormAdmin_PosRespCodeMappingEdit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Any close without OK, including the window's close box, skips saving and leaves
        ' m_POS_RESP_MAPPING untouched.
        If Me.DialogResult <> Windows.Forms.DialogResult.OK Then   ' if CANCEL
            Return  ' Nothing to check
        End If

        ' here on OK ---------------
        If not ListBoxPosResp.SelectedItem Is Nothing Then
            Dim objPosRespMapping As CCustomer_PosRespMapping
            If Me.m_MODE = DialogMode.ModeAddNew Then
                objPosRespMapping = New CCustomer_PosRespMapping
                objPosRespMapping.m_center_id = Me.m_TM_CENTER.m_center_id
                objPosRespMapping.m_cid = Me.m_AppData.CID
                objPosRespMapping.m_resp_code = Me.m_RESP_CODE.m_response_code
            Else
                ' Edits work on a copy so a failed post leaves the caller's object unchanged.
                objPosRespMapping = New CCustomer_PosRespMapping(Me.m_POS_RESP_MAPPING)
            End If

            Dim dataPosRespSelected As CTM_CentersPosRespCodes = CType(ListBoxPosResp.SelectedItem, CTM_CentersPosRespCodes)
            objPosRespMapping.m_pos_resp_code = dataPosRespSelected.m_code

            If  not POST_DATA(objPosRespMapping) then
                ' Cancelling the close keeps the dialog open, so the user can change the selection
                ' or cancel.
                e.Cancel = True
                Return
            End If

            ' In add mode a fresh object is returned; in edit mode the caller's instance is
            ' updated in place with CopyFrom.
            If Me.m_POS_RESP_MAPPING Is Nothing Then
                Me.m_POS_RESP_MAPPING = New CCustomer_PosRespMapping(objPosRespMapping)
            Else
                Me.m_POS_RESP_MAPPING.CopyFrom(objPosRespMapping)
            End If
        else
            MsgBox("No +Response Code selected.", MsgBoxStyle.Information + MsgBoxStyle.OKOnly)
            e.Cancel = True
            return
        End If
    End Sub

    ''' <summary>
    ''' Returns True on success; on insert it also stores the new row id in m_id of the passed
    ''' object.
    ''' </summary>
    Private Function POST_DATA(ByRef objPosRespMapping As CCustomer_PosRespMapping) As Boolean
        Dim myReturnValue As Boolean
        Dim txt_q As String ' this var will hold the SQL statement
        Dim errMsg As String = Nothing
        Dim new_id As Integer
        Dim actionStr As String

        If Me.m_MODE = DialogMode.ModeAddNew Then
            actionStr = "Adding +Response Translation"
            ' Build Server SQL insert statement
            txt_q = String.Format("EXEC WTM_CustomerPosRespMapping_INSERT {0}, '{1}', {2}", _
                Me.m_AppData.CID, _
                Replace(Me.m_AppData.ServerUsername, "'", "''"), _
                objPosRespMapping.GET_SQL_VALUES_FOR_INSERT)

            ' new_id is copied into the mapping only when the call reports success.
            myReturnValue = Me.m_AppData.WTM_EXEC_RET_ID(txt_q, False, actionStr, Me, new_id, errMsg)
            If myReturnValue Then
                objPosRespMapping.m_id = new_id   ' on is new
            End If
        Else
            actionStr = "Updating +Response Translation"
            ' Build Server SQL update statement
            txt_q = String.Format("EXEC WTM_CustomerPosRespMapping_UPDATE {0}, '{1}', {2}", _
                Me.m_AppData.CID, _
                Replace(Me.m_AppData.ServerUsername, "'", "''"), _
                objPosRespMapping.GET_SQL_VALUES_FOR_UPDATE)

            myReturnValue = Me.m_AppData.WTM_EXEC(txt_q, False, actionStr, Me, errMsg)
        End If

        ' On failure the text in errMsg is shown and False makes the closing handler cancel the
        ' close.
        If Not myReturnValue Then
            MsgBox(errMsg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)
            Return False
        End If

        Return True
    End Function
#End Region

End Class
