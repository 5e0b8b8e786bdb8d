' Pairs a map polygon with a key string, so that instances sort by that key and display as the
' polygon's name.
Option Strict On

Public Class CCountyPolyData
    Implements IComparable

    Public m_szFIPS As String
    Public m_Poly As PolyMap.MapPoly = Nothing

    Public Sub New(ByVal szST As String, ByVal szCO As String, ByRef Poly As PolyMap.MapPoly)
        ' The key is the two parts joined with no separator, e.g. "06" and "037" give "06037".
        m_szFIPS = String.Format("{0}{1}", szST, szCO)
        m_Poly = Poly
    End Sub

    Public Sub New(ByVal szFIPS As String, ByRef Poly As PolyMap.MapPoly)
        m_szFIPS = szFIPS
        m_Poly = Poly
    End Sub

    Public Overrides Function ToString() As String
        ' Needs a non-null m_Poly, or this throws.
        Return m_Poly.Name
    End Function

    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Dim O As CCountyPolyData = CType(obj, CCountyPolyData)
        ' Any object that is not a CCountyPolyData makes the cast throw; the keys are compared as
        ' culture-sensitive strings.
        Return m_szFIPS.CompareTo(O.m_szFIPS)
    End Function

End Class
