''' <summary>
''' Picks what the map's Near tool searches: the street layer (m_NEAR_Target = Nothing) or one of
''' the user map layers in m_UserMapLayers. m_NEAR_Target is read as the preselection and, on OK,
''' holds the choice. Cancel leaves it unchanged.
''' </summary>
Public Class FormNearTargetSelect

    Public m_UserMapLayers As ArrayList = Nothing
    Public m_NEAR_Target As CShapefileLayer = Nothing

    Private Sub FormNearTargetSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ListBoxTargets.Items.Add("Streets")
        For Each L As CShapefileLayer In m_UserMapLayers
            ListBoxTargets.Items.Add(L.m_UserMapLayerData.m_szLayerName)
        Next
        ' IndexOf is -1 for Nothing, so the street layer (item 0) is preselected then.
        ListBoxTargets.SelectedIndex = m_UserMapLayers.IndexOf(m_NEAR_Target) + 1
    End Sub

    Private Sub FormNearTargetSelect_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.DialogResult <> DialogResult.OK Then Exit Sub
        If ListBoxTargets.SelectedIndex < 1 Then
            m_NEAR_Target = Nothing
        Else
            m_NEAR_Target = CType(m_UserMapLayers(ListBoxTargets.SelectedIndex - 1), CShapefileLayer)
        End If
    End Sub

    Private Sub ListBoxTargets_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBoxTargets.DoubleClick
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
