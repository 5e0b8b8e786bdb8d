' Records a shapefile layer's name, shape type, attribute field names and the county objects added
' to it. The filename constructor hands off to UpdateUsableAttributes. Only on the first call
' (empty layer name) does it take the name, type and all attribute names from the shape reader.
' Later calls drop stored fields the new file lacks, keeping the intersection, and every call
' appends the county.
Imports System.IO

Public Class CUserMapLayerInfo

    Public m_szLayerName As String = String.Empty
    Public m_szShapeType As String = String.Empty

    Public m_AttributeFields As New ArrayList

    Public m_Counties As New ArrayList

    Public Sub New(ByVal szLayerName As String)
        m_szLayerName = szLayerName
    End Sub

    Public Sub New(ByVal szShapeFilename As String, ByVal CC As CCounties)
        UpdateUsableAttributes(szShapeFilename, CC)
    End Sub

    Public Sub UpdateUsableAttributes(ByRef szFilename As String, ByVal CC As CCounties)
        Dim FI As New FileInfo(szFilename)
        Dim BaseShapeName As String = GetBaseFilename(FI)

        ' The reader is opened on the path without its extension.
        Dim Ml As New PolyMap.MapLayerReaderForwardFast(BaseShapeName)
        Dim bFirstInit = False
        If (m_szLayerName.Length = 0) Then
            bFirstInit = True
            m_szLayerName = FI.Name
            m_szShapeType = Ml.shape_type
        End If

        Dim GoodAttributes As New ArrayList
        For i = 0 To Ml.NumberOfAttributes - 1
            GoodAttributes.Add(Ml.AttribName(i))

            If (bFirstInit = True) Then
                m_AttributeFields.Add(Ml.AttribName(i))
            End If
        Next

        Ml.close()
        Ml = Nothing

        ' Removals are collected first because changing an ArrayList while enumerating it throws.
        Dim ToRemove As New ArrayList
        For Each att As String In m_AttributeFields
            If (GoodAttributes.Contains(att) = False) Then
                ToRemove.Add(att)
            End If
        Next

        For Each usel As String In ToRemove
            m_AttributeFields.Remove(usel)
        Next

        m_Counties.Add(CC)
    End Sub

    Public Shared Function GetBaseFilename(ByRef FI As FileInfo) As String
        Dim FN As String = FI.Name
        ' "roads.shp" gives index 5, so "roads"; ".shp" gives 0 and stays whole.
        Dim ii As Int32 = FN.LastIndexOf(FI.Extension)
        If (ii > 0) Then
            FN = FN.Substring(0, ii)
        End If

        ' Directory roots such as "C:\" already end in a separator.
        If (FI.DirectoryName.EndsWith("\")) Then
            Return (FI.DirectoryName + FN)
        Else
            Return (FI.DirectoryName + "\" + FN)
        End If
    End Function

End Class
