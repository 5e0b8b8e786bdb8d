' Forwards construction, parse status, error text, printing and evaluation to one interp_engine0
' instance that is created in each constructor and held in ie0.
Option Explicit On
Option Strict On

Namespace PolyMap
Public Class interp_engine
    Dim ie0 As interp_engine0

    Public Sub New()
        ie0 = New interp_engine0()
    End Sub

    Public Sub New(ByVal query As String)
        ie0 = New interp_engine0(query)
    End Sub

    Public ReadOnly Property parse_success() As Boolean
        Get
            Return ie0.parse_success
        End Get
    End Property

    Public ReadOnly Property errors() As String
        Get
            Return ie0.errors
        End Get
    End Property

    Public Function print() As String
        'prints the current data structure
        Return ie0.print()
    End Function

    ''' <summary>
    ''' Both eval overloads return ie0's Boolean result unchanged; this one passes a reader and row
    ''' number, and the next passes a layer structure with an attribute array.
    ''' </summary>
    Public Function eval(ByRef sf As MapLayerReaderForwardFast, ByVal row As Integer) As Boolean
        Return ie0.eval(sf, row)
    End Function

    Public Function eval(ByRef mls As MapLayerStructure, ByVal attribs As String()) As Boolean
        Return ie0.eval(mls, attribs)
    End Function
End Class
End Namespace
