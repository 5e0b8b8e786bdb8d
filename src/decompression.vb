Imports System.IO
Imports System.IO.Compression

Namespace decompression

    ''' <summary>
    ''' A readable stream over a server reply sent with Content-Encoding: deflate.
    ''' </summary>
    Public Class decompression_stream
        Inherits DeflateStream

        Public Sub New(ByVal theCompressedData As MemoryStream)
            MyBase.New(theCompressedData, CompressionMode.Decompress)
        End Sub

        ''' <summary>
        ''' Reads until n bytes are read or the data ends; returns what was read.
        ''' </summary>
        Public Function readupto(ByVal n As Integer) As Byte()
            Dim buffer(n - 1) As Byte
            Dim nRead As Integer = 0
            Dim nCount As Integer
            Do While nRead < n
                nCount = Me.Read(buffer, nRead, n - nRead)
                If nCount <= 0 Then Exit Do
                nRead += nCount
            Loop
            ReDim Preserve buffer(nRead - 1)
            Return buffer
        End Function

    End Class

    ''' <summary>
    ''' Inflates a whole deflate-compressed byte array at once.
    ''' </summary>
    Public Class decompression_engine
        Private m_Data() As Byte

        Public Sub New(ByVal theCompressedData() As Byte)
            m_Data = theCompressedData
        End Sub

        Public Function readtoend() As Byte()
            Dim theResult As New MemoryStream()
            Using theStream As New decompression_stream(New MemoryStream(m_Data))
                theStream.CopyTo(theResult)
            End Using
            Return theResult.ToArray()
        End Function

    End Class

End Namespace
