' Remembers the user's column order for a ListView as two parallel comma-separated strings: the
' column names and, at the same positions, their display-order indices. The order is applied only
' while the list of names stays the same; a different list resets it. LoadSettings and
' SaveSettings keep both strings as two lines of TicketSearchColumns.ini in a LANLETRA folder
' under the local application data folder.
Imports System.Windows.Forms

Public Class CSavedColumnOrder
    Private m_szColumn_List As String = String.Empty
    Private m_szColumn_Order As String = String.Empty

    Public ReadOnly Property HaveData() As Boolean
        Get
            Return ((m_szColumn_List.Length > 0) And (m_szColumn_Order.Length > 0))
        End Get
    End Property

    Function HaveColumn(ByVal szColumn As String) As Boolean
        ' Exact, case-sensitive match against the stored names; a space after a comma stays part
        ' of the name.
        Dim szNames() As String = m_szColumn_List.Split(",")
        For Each sz As String In szNames
            If (sz = szColumn) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Writes the first nCount entries, so {2,0,1} becomes 2,0,1. If theOrder is shorter than
    ''' nCount, the order is cleared.
    ''' </summary>
    Sub SetColumnOrder(ByVal nCount As Integer, ByRef theOrder() As Integer)
        Try
            Dim theSB As New System.Text.StringBuilder
            Dim i As Integer
            For i = 0 To nCount - 1
                If (theSB.Length > 0) Then
                    theSB.Append(",")
                End If
                theSB.Append(theOrder(i).ToString())
            Next
            m_szColumn_Order = theSB.ToString()
        Catch ex As Exception
            m_szColumn_Order = String.Empty
        End Try
    End Sub

    Sub ApplyListviewColumnOrder( _
        ByRef szColumns As String, _
        ByRef LV As ListView)
        ' The saved order is applied only to the same column list; stored order 2,0,1 is passed as
        ' {2,0,1}. A different list is adopted with an empty order, so an old order is never
        ' applied to other columns.
        If (szColumns = m_szColumn_List) Then
            If (m_szColumn_Order.Length > 0) Then
                Dim Order() As String = m_szColumn_Order.Split(",")
                Dim O(UBound(Order)) As Integer
                Dim nO, i As Integer
                For nO = 0 To UBound(Order)
                    O(nO) = Integer.Parse(Order(nO))
                Next
                Win32API.ListView_SetColumnOrderArray(LV, O)
            End If
        Else
            m_szColumn_List = szColumns
            m_szColumn_Order = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Finds the name's position in the list and returns the order entry at that position; list
    ''' A,B,C with order 2,0,1 gives 0 for B, and -1 when the name is absent.
    ''' </summary>
    Function GetColumnOrderOrdinal( _
        ByVal szColumn As String) As Integer

        Dim szNames() As String = m_szColumn_List.Split(",")
        Dim szOrder() As String = m_szColumn_Order.Split(",")
        Dim nO, i As Integer
        For nO = 0 To UBound(szNames)
            If (szNames(nO) = szColumn) Then
                Return Integer.Parse(szOrder(nO))
            End If
        Next
        Return -1
    End Function

    Function GetColumnOrderOrdinal(ByVal nColumnIndex As Integer) As Integer
        Dim szOrder() As String = m_szColumn_Order.Split(",")
        ' Returns -1 for an index outside the order entries.
        If ((nColumnIndex < 0) Or (nColumnIndex > UBound(szOrder))) Then
            Return -1
        End If
        Return Integer.Parse(szOrder(nColumnIndex))
    End Function

    Sub SetColumnList(ByVal szCommaSeparatedNames As String)
        ' A changed list discards the old order. When the order is empty or has a different count,
        ' it is rebuilt as the identity order, so A,B,C gives 0,1,2.
        If (m_szColumn_List <> szCommaSeparatedNames) Then
            m_szColumn_Order = String.Empty
        End If
        m_szColumn_List = szCommaSeparatedNames
        Dim szNames() As String = m_szColumn_List.Split(",")
        Dim szOrder() As String = m_szColumn_Order.Split(",")
        If ((m_szColumn_Order.Length = 0) Or (UBound(szNames) <> UBound(szOrder))) Then
            Dim theSB As New System.Text.StringBuilder
            Dim i As Integer
            For i = 0 To UBound(szNames)
                If (theSB.Length > 0) Then
                    theSB.Append(",")
                End If
                theSB.Append(i.ToString())
            Next
            m_szColumn_Order = theSB.ToString()
        End If
    End Sub

    ''' <summary>
    ''' Reads line one as the column list and line two as the order. Any error, such as an
    ''' unreadable file, is swallowed.
    ''' </summary>
    Sub LoadSettings()
        Try
            Dim szPath As String = String.Format("{0}\{1}", System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "LANLETRA")
            Dim szIniPath As String = szPath & "\" & "TicketSearchColumns.ini"
            If (System.IO.File.Exists(szIniPath)) Then
                Dim sr As New System.IO.StreamReader(szIniPath)
                m_szColumn_List = sr.ReadLine()
                m_szColumn_Order = sr.ReadLine()
                sr.Close()
                Dim szNames() As String = m_szColumn_List.Split(",")
                Dim bMismatch As Boolean = False
                For Each szName As String In szNames
                    If (Not HaveColumn(szName)) Then
                        bMismatch = True
                        Exit For
                    End If
                Next
                If (bMismatch) Then
                    m_szColumn_List = String.Empty
                    m_szColumn_Order = String.Empty
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Creates the folder if needed and overwrites the file with both strings. Errors are ignored,
    ''' so a failed save is silent.
    ''' </summary>
    Sub SaveSettings()
        Try
            Dim szPath As String = String.Format("{0}\{1}", System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "LANLETRA")
            Dim szIniPath As String = szPath & "\" & "TicketSearchColumns.ini"
            If Not System.IO.Directory.Exists(szPath) Then
                System.IO.Directory.CreateDirectory(szPath)
            End If
            Dim sw As New System.IO.StreamWriter(szIniPath)
            sw.WriteLine(m_szColumn_List)
            sw.WriteLine(m_szColumn_Order)
            sw.Close()
            sw = Nothing
        Catch ex As Exception

        End Try
    End Sub
End Class
