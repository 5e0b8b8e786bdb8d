''' <summary>
''' Layer dialog of the main map: shows the user map layers of the county with their visibility
''' and the Show Local Layers choice. On OK the choice goes back in m_bShowLocalLayers and each
''' layer's m_bLayerVisible is set from its check box; Cancel changes nothing.
''' </summary>
Public Class FormMapLayers

    Public m_MAP_USER_LAYERS As ArrayList = Nothing
    Public m_bShowLocalLayers As Boolean = False

    Private Sub FormMapLayers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CheckBoxShowLocalLayers.Checked = m_bShowLocalLayers

        Dim Layer As CShapefileLayer
        For Each Layer In m_MAP_USER_LAYERS
            Dim lvi As ListViewItem = ListViewLayers.Items.Add(Layer.m_UserMapLayerData.m_szLayerName)
            lvi.SubItems.Add(Layer.ShapeTypeName)
            lvi.SubItems.Add(Layer.ShapeCount.ToString)
            lvi.Checked = Layer.m_bLayerVisible
            lvi.Tag = Layer
        Next
        UpdateUI()
    End Sub

    Private Sub UpdateUI()
        ' The layer list only matters while local layers are shown.
        ListViewLayers.Enabled = CheckBoxShowLocalLayers.Checked
    End Sub

    Private Sub CheckBoxShowLocalLayers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxShowLocalLayers.CheckedChanged
        UpdateUI()
    End Sub

    Private Sub FormMapLayers_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.DialogResult <> DialogResult.OK Then Exit Sub

        m_bShowLocalLayers = CheckBoxShowLocalLayers.Checked
        Dim lvi As ListViewItem
        For Each lvi In ListViewLayers.Items
            CType(lvi.Tag, CShapefileLayer).m_bLayerVisible = lvi.Checked
        Next
    End Sub

End Class
