Option Strict On

Imports WebTMS.CAreaAssign.AreaAssignTypes

''' <summary>
''' Dialog that edits one CAreaAssign rule. Choosing a center narrows the member code, state,
''' county, ticket type and priority lists, and choosing a county fills the place list. When the
''' dialog closes with OK, it copies the controls into m_AA and saves that record to the server.
''' </summary>
Public Class FormAdmin_AreaAssign_Edit
	Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Must be set before the form is shown, because Load, InitControls and every refresh routine
  ''' read it without a null check.
  ''' </summary>
  Public m_AppData As AppData = Nothing
  ''' <summary>
  ''' Chooses two things: whether InitControlData copies m_AA into the controls, and whether
  ''' POST_FORM_DATA runs the INSERT or the UPDATE procedure.
  ''' </summary>
  Public m_Mode As DialogMode = DialogMode.ModeAddNew
  ''' <summary>
  ''' The caller must supply this in edit mode. In add mode it is created on Load if it is Nothing.
  ''' GET_FORM_DATA writes into this same object, so after a save the caller sees the edited values
  ''' and, on insert, the new m_id.
  ''' </summary>
  Public m_AA As CAreaAssign = Nothing

  Public Sub New()
    MyBase.New()
    InitializeComponent()
  End Sub

  Private Sub FormAdmin_AreaAssign_Edit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Only add mode with no supplied record gets a fresh object stamped with the current CID. Edit
    ' mode with m_AA left as Nothing would fail in InitControlData.
    If m_Mode = DialogMode.ModeAddNew AndAlso m_AA Is Nothing Then
      m_AA = New CAreaAssign()
      m_AA.m_cid = m_AppData.CID
    End If

    ' The order matters. InitControls must fill the center list first, because selecting a center
    ' in InitControlData fires ComboBoxCallCenter_SelectedIndexChanged. That handler rebuilds the
    ' member code, state and county lists before their saved values are looked up.
    Me.InitControls()
    Me.InitControlData()
    Me.UpdateUI()
  End Sub

  Private Sub InitControls()
    Dim r As CCustomer_LocalAreas
    For Each r In Me.m_AppData.m_DATA_CUSTOMER_LOCAL_AREAS
      ' Areas with an id of zero or less are never listed. A rule pointing at such an id therefore
      ' gets the undefined Local Area warning in edit mode.
      If r.m_area_id > 0 Then
        Me.ComboBoxLocalArea.Items.Add(r)
      End If
    Next

    ' Index 0 is a placeholder string and every later item is a center object. For that reason,
    ' each reader checks SelectedIndex > 0 before casting the selection to CTM_Centers.
    Me.ComboBoxCallCenter.Items.Add("<Any Center>")
    Dim rr As CCustomer_Centers
    For Each rr In Me.m_AppData.m_DATA_CUSTOMER_CENTERS
      ' The later casts to CTM_Centers assume that GET_TM_CENTER returns that type for every
      ' customer center.
      Me.ComboBoxCallCenter.Items.Add(Me.m_AppData.GET_TM_CENTER(rr.m_center_id))
    Next

    ' The positions are fixed: 0 is any (stored as ""), 1 is "Y" and 2 is "N". Both
    ' InitControlData and GET_FORM_DATA map the index by these positions.
    Me.ComboBoxMeet.Items.Add("<Any>")
    Me.ComboBoxMeet.Items.Add("Y")
    Me.ComboBoxMeet.Items.Add("N")
    Me.ComboBoxMeet.SelectedIndex = 0
  End Sub

  ''' <summary>
  ''' Rebuilds the county list for the effective state and puts back the previous county if it is
  ''' still listed; otherwise it falls back to "&lt;Any&gt;".
  ''' </summary>
  Private Sub REFRESH_COUNTIES()
    Dim county_match As Boolean
    Dim c As CCounties

    Dim target_c As CCounties = Nothing

    ' The current county is captured before Items.Clear wipes it. Index 0 is skipped because the
    ' "<Any>" placeholder is a string, not a CCounties.
    If Me.ComboBoxCounty.SelectedIndex > 0 Then
      target_c = CType(Me.ComboBoxCounty.SelectedItem, CCounties)
    End If

    Dim target_state As String = ""
    ' A Text exactly two characters long is taken as the state code. "<Any>" has five characters,
    ' so in that case the selected center's state is used instead, or no state at all.
    If Me.ComboBoxState.Text.Length = 2 Then
      target_state = Me.ComboBoxState.Text
    Else
      If Me.ComboBoxCallCenter.SelectedIndex > 0 Then
        Dim o As CTM_Centers = CType(Me.ComboBoxCallCenter.SelectedItem, CTM_Centers)
        target_state = o.m_state
      End If
    End If


    Me.ComboBoxCounty.Items.Clear()
    ComboBoxCounty.Items.Add("<Any>")

    ' A known state keeps only the counties whose m_state equals it exactly.
    If target_state.Length = 2 Then
      For Each c In Me.m_AppData.m_DATA_COUNTIES
        If c.m_state = target_state Then
          Me.ComboBoxCounty.Items.Add(c)
        End If
      Next

    Else
      ' no state match
      Dim location_target_states As ArrayList = Me.m_AppData.GET_CUSTOMER_STATES(AppData.GetStatesFormat.FormatCStates)

      ' With no state, counties are limited to the customer's states. Hashtable.Add throws on a
      ' duplicate key, so GET_CUSTOMER_STATES must not return the same state twice.
      Dim target_state_hash As New Hashtable(location_target_states.Count + 1)
      For Each st As CStates In location_target_states
        target_state_hash.Add(st.m_state, st)
      Next

      For Each c In Me.m_AppData.m_DATA_COUNTIES
        If target_state_hash.ContainsKey(c.m_state) Then
          ComboBoxCounty.Items.Add(c)
        End If
      Next
    End If


    ' try to select last county
    Dim i As Integer

    ' Changing SelectedIndex here fires ComboBoxCounty_SelectedIndexChanged, which rebuilds the
    ' place list.
    county_match = False
    If Not target_c Is Nothing Then
      ' The loop starts at 1 so the "<Any>" string is never cast to CCounties.
      For i = 1 To ComboBoxCounty.Items.Count - 1
        c = CType(ComboBoxCounty.Items(i), CCounties)
        If c.Identical(target_c) Then
          county_match = True
          ComboBoxCounty.SelectedIndex = i
          Exit For
        End If
      Next
    End If

    If Not county_match Then
      ComboBoxCounty.SelectedIndex = 0
    End If

    ' place is auto-updated
  End Sub

  ''' <summary>
  ''' A target_id of 0 means "&lt;Any Center&gt;", so types and priorities from every center are
  ''' listed.
  ''' </summary>
  Private Sub RefreshControlsForCenter()

    Dim target_id As Integer = 0
    Dim target_state As String = ""
    Dim target_t As CTM_Centers = Nothing

    If Me.ComboBoxCallCenter.SelectedIndex > 0 Then
      target_t = CType(Me.ComboBoxCallCenter.SelectedItem, CTM_Centers)
      target_id = target_t.m_center_id
      target_state = target_t.m_state
    End If


    ' ticket type
    Me.ComboBoxType.Items.Clear()
    ' Records the values already added so each value is listed once. For example, two centers that
    ' both define the same type produce a single entry.
    Dim added_types As New ArrayList(32)

    Dim t2 As CTM_Center_Ticket_Types
    For Each t2 In m_AppData.m_DATA_TICKET_TYPES
      If (target_id = 0 Or t2.m_center_id = target_id) AndAlso Not CMUtility.IsStringInArrayList(t2.m_type, added_types) Then
        added_types.Add(t2.m_type)
        Me.ComboBoxType.Items.Add(t2.m_type)
      End If
    Next

    ' ticket priority
    Me.ComboBoxPriority.Items.Clear()
    ' The same list is reused to de-duplicate priorities, so it must be emptied first, or a
    ' priority matching a type string would be skipped.
    added_types.Clear()

    Dim p As CTM_Center_Ticket_Priorities
    For Each p In Me.m_AppData.m_DATA_TICKET_PRIORITIES
      If (target_id = 0 Or p.m_center_id = target_id) AndAlso Not CMUtility.IsStringInArrayList(p.m_priority, added_types) Then
        added_types.Add(p.m_priority)
        Me.ComboBoxPriority.Items.Add(p.m_priority)
      End If
    Next
  End Sub

  ''' <summary>
  ''' Lists only the member codes of the selected center, or all of them for "&lt;Any Center&gt;".
  ''' It then reselects the previous code through Identical, or falls back to "&lt;Any&gt;".
  ''' </summary>
  Private Sub REFRESH_MEMBER_CODES()
    Dim r As CCustomer_MemberCodes
    Dim mem_match As Boolean

    Dim target_mem As CCustomer_MemberCodes = Nothing
    If Me.ComboBoxMemberCode.SelectedIndex > 0 Then
      target_mem = CType(Me.ComboBoxMemberCode.SelectedItem, CCustomer_MemberCodes)
    End If

    Dim target_ctr As CTM_Centers = Nothing
    If Me.ComboBoxCallCenter.SelectedIndex > 0 Then
      target_ctr = CType(Me.ComboBoxCallCenter.SelectedItem, CTM_Centers)
    End If

    Dim i As Integer
    Me.ComboBoxMemberCode.Items.Clear()
    Me.ComboBoxMemberCode.Items.Add("<Any>")

    ' The center is read before the list is cleared, so the filter reflects the center as it is
    ' now.
    If target_ctr Is Nothing Then
      For Each r In m_AppData.m_DATA_CUSTOMER_MEMBER_CODES
        Me.ComboBoxMemberCode.Items.Add(r)
      Next
    Else
      For Each r In m_AppData.m_DATA_CUSTOMER_MEMBER_CODES
        If r.m_center_id = target_ctr.m_center_id Then
          Me.ComboBoxMemberCode.Items.Add(r)
        End If
      Next
    End If


    mem_match = False
    If Not target_mem Is Nothing Then
      For i = 1 To Me.ComboBoxMemberCode.Items.Count - 1
        r = CType(Me.ComboBoxMemberCode.Items(i), CCustomer_MemberCodes)
        If r.Identical(target_mem) Then
          Me.ComboBoxMemberCode.SelectedIndex = i
          mem_match = True
          Exit For
        End If
      Next
    End If

    If Not mem_match Then
      Me.ComboBoxMemberCode.SelectedIndex = 0
    End If
  End Sub

  ''' <summary>
  ''' With "&lt;Any Center&gt;", all customer states are listed. With a specific center, only that
  ''' center's state is listed, and only if GET_STATE finds it.
  ''' </summary>
  Private Sub REFRESH_STATES()
    Dim state_match As Boolean

    Dim target_state As CStates = Nothing
    If Me.ComboBoxState.SelectedIndex > 0 Then
      target_state = CType(Me.ComboBoxState.SelectedItem, CStates)
    End If

    Dim i As Integer
    Me.ComboBoxState.Items.Clear()
    Me.ComboBoxState.Items.Add("<Any>")

    Dim seed_ctr As CTM_Centers = Nothing
    If Me.ComboBoxCallCenter.SelectedIndex > 0 Then
      seed_ctr = CType(Me.ComboBoxCallCenter.SelectedItem, CTM_Centers)
    End If

    If seed_ctr Is Nothing Then
      Dim r As CStates
      Dim sts As ArrayList = Me.m_AppData.GET_CUSTOMER_STATES(AppData.GetStatesFormat.FormatCStates)
      For Each r In sts
        Me.ComboBoxState.Items.Add(r)
      Next

    Else
      Dim st As CStates = Me.m_AppData.GET_STATE(seed_ctr.m_state)
      If Not st Is Nothing Then
        Me.ComboBoxState.Items.Add(st)
      End If
    End If


    ' Setting SelectedIndex here can fire ComboBoxState_SelectedIndexChanged. When called from the
    ' center handler, counties are then rebuilt once here and once more by that handler.
    state_match = False
    If Not target_state Is Nothing Then
      For i = 1 To ComboBoxState.Items.Count - 1
        Dim r As CStates = CType(ComboBoxState.Items(i), CStates)
        If r.Identical(target_state) Then
          state_match = True
          ComboBoxState.SelectedIndex = i
          Exit For
        End If
      Next
    End If

    If Not state_match Then
      ComboBoxState.SelectedIndex = 0
    End If
  End Sub

  ''' <summary>
  ''' In edit mode, copies m_AA into the controls and shows a warning for each stored value missing
  ''' from its filtered list. In add mode, it only picks defaults.
  ''' </summary>
  Private Sub InitControlData()

    If m_Mode = DialogMode.ModeEditExisting Then

      Dim i As Integer
      Dim found As Boolean

      ' local area

      found = False
      Dim r As CCustomer_LocalAreas
      For Each r In Me.ComboBoxLocalArea.Items
        ' Matches by id. The For Each casts every item to CCustomer_LocalAreas, which holds
        ' because InitControls adds nothing else to this list.
        If r.m_area_id = Me.m_AA.m_area_id Then
          found = True
          Me.ComboBoxLocalArea.SelectedItem = r
          Exit For
        End If
      Next

      If Not found Then
        MsgBox("WARNING: This rule references an UNDEFINED Local Area", MsgBoxStyle.Exclamation, Nothing)
      End If

      ' weight

      If Me.m_AA.m_weight < 1 Then
        ' The weight is clamped into 1..10000 on m_AA itself before it reaches the spinner; for
        ' example, 0 becomes 1 and 25000 becomes 10000.
        Me.m_AA.m_weight = 1
      End If
      If Me.m_AA.m_weight > 10000 Then
        Me.m_AA.m_weight = 10000
      End If
      Me.NumericUpDownWeight.Value = Me.m_AA.m_weight

      ' center

      found = False

      ' A center id of 0 means any center. Selecting a center here refreshes the member code,
      ' state and county lists, so the lookups below search lists already filtered to this center.
      If Me.m_AA.m_center_id = 0 Then
        Me.ComboBoxCallCenter.SelectedIndex = 0
      Else
        found = False
        For i = 1 To ComboBoxCallCenter.Items.Count - 1
          Dim ctr As CTM_Centers = CType(Me.ComboBoxCallCenter.Items(i), CTM_Centers)
          If ctr.m_center_id = Me.m_AA.m_center_id Then
            ComboBoxCallCenter.SelectedIndex = i
            found = True
            Exit For
          End If
        Next

        If Not found Then
          MsgBox(String.Format("WARNING: Unknown Call Center (ID={0})", Me.m_AA.m_center_id), MsgBoxStyle.Exclamation, Nothing)
        End If
      End If

      ' member code

      If Me.m_AA.m_member_code.Length > 0 Then
        ' The member code is compared case-insensitively, and the first listed code that matches
        ' is selected.
        found = False
        For i = 1 To ComboBoxMemberCode.Items.Count - 1
          Dim mem As CCustomer_MemberCodes = CType(ComboBoxMemberCode.Items(i), CCustomer_MemberCodes)
          If String.Compare(mem.m_member_code, Me.m_AA.m_member_code, True) = 0 Then
            ComboBoxMemberCode.SelectedIndex = i
            found = True
            Exit For
          End If
        Next

        If Not found Then
          MsgBox(String.Format("WARNING: Member Code '{0}' not found in member list", Me.m_AA.m_member_code), MsgBoxStyle.Exclamation, Nothing)
        End If
      End If

      ' state

      If Me.m_AA.m_state.Length > 0 Then
        ' select specific
        found = False
        ' Selecting the state rebuilds the counties for that state, so the county lookup below
        ' searches only that state's counties.
        For i = 1 To ComboBoxState.Items.Count - 1
          Dim st As CStates = CType(ComboBoxState.Items(i), CStates)
          If String.Compare(st.m_state, Me.m_AA.m_state, True) = 0 Then
            ComboBoxState.SelectedIndex = i
            found = True
            Exit For
          End If
        Next

        If Not found Then
          MsgBox(String.Format("WARNING: State '{0}' not found", Me.m_AA.m_state), MsgBoxStyle.Exclamation, Nothing)
        End If
      End If

      ' county

      If Me.m_AA.m_county.Length > 0 Then
        ' select specific
        found = False
        ' The county is matched by name only, case-insensitively. The first listed county with
        ' that name wins.
        For i = 1 To ComboBoxCounty.Items.Count - 1
          Dim c As CCounties = CType(ComboBoxCounty.Items(i), CCounties)
          If String.Compare(c.m_county, Me.m_AA.m_county, True) = 0 Then
            ComboBoxCounty.SelectedIndex = i
            found = True
            Exit For
          End If
        Next

        If Not found Then
          MsgBox(String.Format("WARNING: County '{0}' not found", Me.m_AA.m_county), MsgBoxStyle.Exclamation, Nothing)
        End If
      End If

      ' place

      ComboBoxPlace.Text = Me.m_AA.m_place

      ' subdivision

      txtSubdivision.Text = Me.m_AA.m_subdivision

      ' street

      txtStreet.Text = Me.m_AA.m_street

      ' keyword

      Me.txtKeyword.Text = Me.m_AA.m_keyword

      ' ticket type

      Me.ComboBoxType.Text = Me.m_AA.m_ticket_type

      ' ticket priority

      Me.ComboBoxPriority.Text = Me.m_AA.m_ticket_priority

      ' meet

      Select Case Me.m_AA.m_meet
        ' Any value other than Y or N, including "", shows as "<Any>".
        Case "N", "n"
          ComboBoxMeet.SelectedIndex = 2
        Case "Y", "y"
          ComboBoxMeet.SelectedIndex = 1
        Case Else
          ComboBoxMeet.SelectedIndex = 0
      End Select

    Else
      ' NEW MODE

      If Me.ComboBoxLocalArea.Items.Count = 1 Then
        ' A single local area is preselected, because there is nothing to choose between.
        Me.ComboBoxLocalArea.SelectedIndex = 0
      End If

      ' Two items means the placeholder plus exactly one real center, so that center is selected.
      ' Selecting it also filters the dependent lists.
      If ComboBoxCallCenter.Items.Count = 2 Then
        Me.ComboBoxCallCenter.SelectedIndex = 1
      Else
        Me.ComboBoxCallCenter.SelectedIndex = 0
      End If

      Me.ComboBoxMemberCode.SelectedIndex = 0
      Me.ComboBoxState.SelectedIndex = 0

      ' The guard covers a county list that has not been built yet.
      If Me.ComboBoxCounty.Items.Count > 0 Then
        Me.ComboBoxCounty.SelectedIndex = 0
      End If

    End If

  End Sub

  Private Sub UpdateUI()

  End Sub

  ''' <summary>
  ''' A change of state re-filters the county list, which in turn refreshes the places.
  ''' </summary>
  Private Sub ComboBoxState_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxState.SelectedIndexChanged
    REFRESH_COUNTIES()
  End Sub

  ''' <summary>
  ''' The order is member codes, then states (which can refresh counties itself), then counties for
  ''' the settled state, then ticket types and priorities.
  ''' </summary>
  Private Sub ComboBoxCallCenter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxCallCenter.SelectedIndexChanged
    Me.REFRESH_MEMBER_CODES()
    Me.REFRESH_STATES()
    Me.REFRESH_COUNTIES()
    Me.RefreshControlsForCenter()
  End Sub

  Private Sub FormAdmin_AreaAssign_Edit_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    ' Only OK reads and saves the form. If either step fails, the close is cancelled so the dialog
    ' stays open with the user's input.
    If Me.DialogResult = DialogResult.OK Then
      If Not GET_FORM_DATA() Then
        e.Cancel = True
      Else
        If Not POST_FORM_DATA() Then
          e.Cancel = True
        End If
      End If
    End If
  End Sub


  ''' <summary>
  ''' Returns False only when no local area is chosen, and m_cid has already been written by then.
  ''' Selections of "&lt;Any&gt;" are stored as 0 or "". Free-text fields are trimmed, and ticket
  ''' type and priority are also upper-cased, so " emerg " becomes "EMERG".
  ''' </summary>
  Private Function GET_FORM_DATA() As Boolean
    Me.m_AA.m_cid = Me.m_AppData.CID


    ' local area

    If Not Me.ComboBoxLocalArea.SelectedItem Is Nothing Then
      Dim r As CCustomer_LocalAreas = CType(Me.ComboBoxLocalArea.SelectedItem, CCustomer_LocalAreas)
      Me.m_AA.m_area_id = r.m_area_id
    Else
      MsgBox("Local Area has not been selected.", MsgBoxStyle.Information, Nothing)
      Return False
    End If

    ' weight

    Me.m_AA.m_weight = Decimal.ToInt32(Me.NumericUpDownWeight.Value)

    ' call center 

    If Me.ComboBoxCallCenter.SelectedIndex > 0 Then
      Dim t As CTM_Centers = CType(Me.ComboBoxCallCenter.SelectedItem, CTM_Centers)
      Me.m_AA.m_center_id = t.m_center_id
    Else
      ' any center
      Me.m_AA.m_center_id = 0
    End If

    ' member code

    If Me.ComboBoxMemberCode.SelectedIndex > 0 Then
      Dim r2 As CCustomer_MemberCodes = CType(Me.ComboBoxMemberCode.SelectedItem, CCustomer_MemberCodes)
      Me.m_AA.m_member_code = r2.m_member_code
    Else
      Me.m_AA.m_member_code = ""
    End If

    ' state

    If Me.ComboBoxState.SelectedIndex > 0 Then
      Dim r2 As CStates = CType(Me.ComboBoxState.SelectedItem, CStates)
      Me.m_AA.m_state = r2.m_state
    Else
      Me.m_AA.m_state = ""
    End If

    ' county 

    If Me.ComboBoxCounty.SelectedIndex > 0 Then
      Dim r2 As CCounties = CType(Me.ComboBoxCounty.SelectedItem, CCounties)
      ' The county name is stored upper-cased. State and member code are stored exactly as listed.
      Me.m_AA.m_county = r2.m_county.ToUpper
    Else
      Me.m_AA.m_county = ""
    End If

    ' place

    Me.m_AA.m_place = Me.ComboBoxPlace.Text.Trim

    ' subdivision

    Me.m_AA.m_subdivision = Me.txtSubdivision.Text.Trim

    ' street

    Me.m_AA.m_street = Me.txtStreet.Text.Trim

    ' keyword

    Me.m_AA.m_keyword = Me.txtKeyword.Text.Trim

    ' ticket priority

    Me.m_AA.m_ticket_priority = Me.ComboBoxPriority.Text.Trim.ToUpper

    ' ticket type

    Me.m_AA.m_ticket_type = Me.ComboBoxType.Text.Trim.ToUpper

    ' meet

    If Me.ComboBoxMeet.SelectedIndex = 0 Then
      ' If no meet item is selected (index -1), m_meet keeps its previous value.
      Me.m_AA.m_meet = ""
    End If
    If Me.ComboBoxMeet.SelectedIndex = 1 Then
      Me.m_AA.m_meet = "Y"
    End If
    If Me.ComboBoxMeet.SelectedIndex = 2 Then
      Me.m_AA.m_meet = "N"
    End If

    ' and thats a wrap 

    Return True
  End Function


  ''' <summary>
  ''' Builds an EXEC statement from the CID, the quoted user name and the field list from m_AA.
  ''' Insert returns the new record id; update returns only success.
  ''' </summary>
  Private Function POST_FORM_DATA() As Boolean

    Dim ok As Boolean
    Dim recid As Integer
    Dim sql As String
    Dim ErrMsg As String
    Dim TargetCaption As String


    If Me.m_Mode = DialogMode.ModeAddNew Then

      ' Doubling single quotes keeps the user name inside its SQL string literal.
      ' GET_SQL_VALUES_FOR_INSERT is appended unchanged.
      sql = String.Format("EXEC WTM_AreaAssign_INSERT {0}, '{1}', {2}", Me.m_AppData.CID, Me.m_AppData.ServerUsername.Replace("'", "''"), Me.m_AA.GET_SQL_VALUES_FOR_INSERT)
      TargetCaption = "Adding Rule"
      ok = Me.m_AppData.WTM_EXEC_RET_ID(sql, False, TargetCaption, Me, recid, ErrMsg)
      If ok Then
        ' The new id and the audit fields are set locally, using the client clock, so the caller's
        ' object reflects the save without reloading it.
        Me.m_AA.m_id = recid

        Me.m_AA.m_created = Now
        Me.m_AA.m_created_by = Me.m_AppData.ServerUsername
        Me.m_AA.m_updated = Now
        Me.m_AA.m_updated_by = Me.m_AppData.ServerUsername
      End If
    Else
      ' MODE_EDIT

      TargetCaption = "Updating Rule"
      sql = String.Format("EXEC WTM_AreaAssign_UPDATE {0}, '{1}', {2}", Me.m_AppData.CID, Me.m_AppData.ServerUsername.Replace("'", "''"), Me.m_AA.GET_SQL_VALUES_FOR_UPDATE)
      ok = Me.m_AppData.WTM_EXEC(sql, False, TargetCaption, Me, ErrMsg)
    End If

    ' Shows the server error and returns False, which makes the Closing handler cancel the close.
    If Not ok Then
      MsgBox(ErrMsg, MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation, Nothing)
      Return False
    End If

    Return True
  End Function

  Private Sub ComboBoxCounty_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxCounty.SelectedIndexChanged
    ' A new county selection rebuilds the place suggestions.
    Me.RefreshControlsForCounty()
  End Sub

  Private Sub RefreshControlsForCounty()

    ' The list is cleared before the early exits, so "<Any>" or no county leaves no place
    ' suggestions.
    Me.ComboBoxPlace.Items.Clear()

    ' refresh place list

    If Me.ComboBoxCounty.SelectedItem Is Nothing Then
      Exit Sub
    End If
    If Me.ComboBoxCounty.SelectedIndex = 0 Then
      Exit Sub
    End If

    Dim target_county As CCounties = CType(Me.ComboBoxCounty.SelectedItem, CCounties)


    Dim p As CPlaces
    For Each p In Me.m_AppData.m_DATA_PLACES
      ' Places are matched on the m_st and m_co codes, not on the county name.
      If p.m_st = target_county.m_st And p.m_co = target_county.m_co Then
        Me.ComboBoxPlace.Items.Add(p)
      End If
    Next

  End Sub

End Class
