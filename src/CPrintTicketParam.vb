' Carries the options a user picks for printing a ticket and the state of one print run: a reader
' over the text still to print, an optional map image, and whether the map has been printed yet.
' InitPrint starts each run, and Dispose releases the map image.
Imports System.Drawing

Public Class CPrintTicketParam
    Implements IDisposable
    Public m_bTicketText As Boolean
    Public m_bNotes As Boolean
    Public m_bResponses As Boolean
    Public m_bHistory As Boolean
    Public m_bMap As Boolean
    Public m_StringReader As IO.StringReader = Nothing
    Public m_MapImage As Image = Nothing
    Private m_bMapPrinted As Boolean = False

    ''' <summary>
    ''' Only the ticket text is selected by default, so SomethingSelected starts out True.
    ''' </summary>
    Public Sub New()
        m_bTicketText = True
        m_bNotes = False
        m_bResponses = False
        m_bHistory = False
        m_bMap = False
    End Sub

    Function SomethingSelected() As Boolean
        If (m_bTicketText) Then Return True
        If (m_bNotes) Then Return True
        If (m_bResponses) Then Return True
        If (m_bHistory) Then Return True
        If (m_bMap) Then Return True
        Return False
    End Function

    Public Sub Dispose() Implements System.IDisposable.Dispose
        If (m_MapImage IsNot Nothing) Then
            m_MapImage.Dispose()
            m_MapImage = Nothing
        End If
    End Sub

    Public Sub InitPrint(ByRef szText As String)
        ' The previous reader is replaced without being closed.
        m_StringReader = New IO.StringReader(szText)
        m_bMapPrinted = False
    End Sub

    Public Property MapPrinted() As Boolean
        Get
            Return m_bMapPrinted
        End Get
        Set(ByVal b As Boolean)
            m_bMapPrinted = b
        End Set
    End Property
End Class
