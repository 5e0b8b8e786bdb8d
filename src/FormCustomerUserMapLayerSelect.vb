''' <summary>
''' Lets the user pick one map layer from the list the caller puts in m_UserMapLayers before showing
''' the form. On load each layer becomes a row that carries its layer object, and the first row is
''' selected. Each selection change calls UpdateUI, which enables OK and the county list only when
''' exactly one row is selected, and refills the counties from that layer. When the form closes with
''' OK, the chosen layer is stored in m_UserMapLayerSelected for the caller to read.
''' </summary>
Public Class FormCustomerUserMapLayerSelect

    ''' <summary>
    ''' Must be filled before the form loads, since Load loops over it directly.
    ''' </summary>
    Public m_UserMapLayers As ArrayList = Nothing
    Public m_UserMapLayerSelected As CUserMapLayerInfo = Nothing

    Private Sub FormCustomerUserMapLayerSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ListViewLayers.Columns.Add("Layer Name", 80, HorizontalAlignment.Left)
        ListViewLayers.Columns.Add("Type", 80, HorizontalAlignment.Left)
        ListViewLayers.Columns.Add("Counties", 80, HorizontalAlignment.Left)

        Dim UserMapLayer As CUserMapLayerInfo
        For Each UserMapLayer In m_UserMapLayers
            Dim ListViewItem As ListViewItem = ListViewLayers.Items.Add(UserMapLayer.m_szLayerName)
            ' Shape type codes "1", "3" and "5" get readable names; any other code is shown as its
            ' raw text, so "8" appears as "8".
            Select Case UserMapLayer.m_szShapeType
                Case "1"
                    ListViewItem.SubItems.Add("Point")
                Case "3"
                    ListViewItem.SubItems.Add("Line")
                Case "5"
                    ListViewItem.SubItems.Add("Poly")
                Case Else
                    ListViewItem.SubItems.Add(UserMapLayer.m_szShapeType)
            End Select
            ListViewItem.SubItems.Add(UserMapLayer.m_Counties.Count.ToString)
            ' The row's Tag holds the layer so UpdateUI and Closing can get it back from whichever
            ' row is selected.
            ListViewItem.Tag = UserMapLayer
        Next

        For Each column As ColumnHeader In ListViewLayers.Columns
            ' Width -2 is the ListView auto-size setting and replaces the 80-pixel widths given
            ' above.
            column.Width = -2
        Next

        If ListViewLayers.Items.Count > 0 Then
            ' Preselecting the first row shows that layer's counties and enables OK when the form
            ' opens; with no layers OK stays disabled.
            ListViewLayers.Items(0).Selected = True
        End If
        UpdateUI()

    End Sub

    Public Sub UpdateUI()
        Dim bEnabled As Boolean
        bEnabled = (ListViewLayers.SelectedItems.Count = 1)

        btnOK.Enabled = bEnabled
        ListViewCounties.Enabled = bEnabled
        Label_Counties.Enabled = bEnabled

        ' Cleared even when nothing is selected, so counties from an earlier selection never
        ' remain.
        ListViewCounties.Items.Clear()
        If bEnabled = True Then
            Dim UserMapLayer As CUserMapLayerInfo
            UserMapLayer = CType(ListViewLayers.SelectedItems(0).Tag, CUserMapLayerInfo)

            Dim County As CCounties
            For Each County In UserMapLayer.m_Counties
                ' The first column joins m_st and m_co with no separator.
                Dim ListViewItem As ListViewItem = ListViewCounties.Items.Add(County.m_st + County.m_co)
                ListViewItem.SubItems.Add(County.m_county + ", " + County.m_state)
            Next

            For Each column As ColumnHeader In ListViewCounties.Columns
                column.Width = -2
            Next
        End If

    End Sub

    Private Sub FormCustomerUserMapLayerSelect_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.DialogResult = DialogResult.OK Then
            ' OK is enabled only when one row is selected, so SelectedItems(0) refers to that row
            ' here.
            m_UserMapLayerSelected = CType(ListViewLayers.SelectedItems(0).Tag, CUserMapLayerInfo)
        End If
    End Sub

    Private Sub ListViewLayers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewLayers.SelectedIndexChanged
        UpdateUI()
    End Sub
End Class
