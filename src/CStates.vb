' Maps a state row (id, state, st) between a DataRow, another instance and defaults, and renders
' its values as a comma-separated SQL literal list for insert, update or delete statements.
Option Strict Off
Option Explicit On 

Imports System.Text

<Serializable()> Public Class CStates
    Public m_id As Integer
    Public m_state As String
    Public m_st As String

    ''' <summary>
    ''' Any display or string conversion of the object shows only the state text.
    ''' </summary>
    Overrides Function ToString() As String
        Return m_state
    End Function

    Public Sub New()
        Reset()
    End Sub

    Public Sub New(ByRef T As CStates)
        CopyFrom(T)
    End Sub

    Public Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub

    Public Sub Reset()
        m_id = 0
        m_state = ""
        m_st = ""
    End Sub

    Public Sub CopyFrom(ByRef T As CStates)
        m_id = T.m_id
        m_state = T.m_state
        m_st = T.m_st
    End Sub

    Public Sub CopyFrom(ByRef DR As DataRow)
        m_id = DR("id")
        m_state = DR("state")
        m_st = DR("st")
    End Sub

    Public Function Identical(ByRef T As CStates) As Boolean
        If m_id <> T.m_id Then Return False
        If m_state <> T.m_state Then Return False
        If m_st <> T.m_st Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Produces values in column order id, state, st and doubles single quotes inside the quoted
    ''' text, so id 7, state O'Neil Land and st OL give 7,'O''Neil Land','OL'. With bIncludeID False
    ''' the first length check sees an empty builder, so no leading comma appears. m_state and m_st
    ''' must not be Nothing, because Replace is called on them.
    ''' </summary>
    Public Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) As String
        Dim SB As StringBuilder = New StringBuilder(4096)

        If bIncludeID = True Then
            If SB.Length > 0 Then
                SB.Append(",")
            End If
            SB.AppendFormat("{0}", m_id)
        End If
        If SB.Length > 0 Then
            SB.Append(",")
        End If
        SB.AppendFormat("'{0}'", m_state.Replace("'", "''"))

        If SB.Length > 0 Then
            SB.Append(",")
        End If
        SB.AppendFormat("'{0}'", m_st.Replace("'", "''"))

        Return SB.ToString
    End Function
    ''' <summary>
    ''' All three wrappers pass True, so they return the same text, id included.
    ''' </summary>
    Public Function GET_SQL_VALUES_FOR_INSERT() As String
        Return GET_SQL_VALUES(True)
    End Function
    Public Function GET_SQL_VALUES_FOR_UPDATE() As String
        Return GET_SQL_VALUES(True)
    End Function
    Public Function GET_SQL_VALUES_FOR_DELETE() As String
        Return GET_SQL_VALUES(True)
    End Function
End Class
