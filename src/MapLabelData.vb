' Pairs a map label's text with the rectangle it occupies, given either as a RectangleF or as its
' position and size.
Imports System.Drawing
Public Class MapLabelData
    Public m_szLabel As String
    Public m_RectF As New RectangleF

    Public Sub New(ByVal szLabel As String, ByVal R As RectangleF)
        m_szLabel = szLabel
        m_RectF = R
    End Sub

    Public Sub New(ByVal szLabel As String, ByVal X As Single, ByVal Y As Single, ByVal Width As Single, ByVal Height As Single)
        m_szLabel = szLabel
        m_RectF = New RectangleF(X, Y, Width, Height)
    End Sub
End Class
