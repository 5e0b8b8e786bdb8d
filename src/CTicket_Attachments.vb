' Carries one ticket attachment's metadata plus an optional thumbnail image, filled from a
' DataRow, another instance or defaults. Thumbnails are decoded from the row's byte column into a
' standalone Bitmap and deep-copied between instances, while Identical, ToString and FromString
' ignore the image. ToString writes the text fields as key=value lines and passes the block
' through CMUtility.Base64Encode. FromString reverses that with Base64Decode and parses each line
' into a new instance. The three m_szLOCAL_FileQ fields get values only from their initializers
' and are untouched by Reset, CopyFrom, Identical and the string form.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.IO
Imports System.Text

<Serializable()> Public Class CTicket_Attachments
    Public m_id As Integer
    Public m_cid As Integer
    Public m_uid As String
    Public m_tid As Integer
    Public m_ticket As String
    Public m_revision As String
    Public m_account As String
    Public m_queued As Date
    Public m_posted As Date
    Public m_client_filename As String
    Public m_filename As String
    Public m_filetype As String
    Public m_mimetype As String
    Public m_length As Integer
    Public m_comment As String
    Public m_attachment_type As String
    Public m_thumbnail As Image = Nothing

    Public m_szLOCAL_FileQ_bin As String = String.Empty
    Public m_szLOCAL_FileQ_info As String = String.Empty
    Public m_szLOCAL_FileQ_thumb As String = String.Empty


    Public Sub New()
        Reset()
    End Sub

    Public Sub New(ByRef T As CTicket_Attachments)
        CopyFrom(T)
    End Sub

    Public Sub New(ByRef DR As DataRow)
        CopyFrom(DR)
    End Sub

    Public Sub Reset()
        m_id = 0
        m_cid = 0
        m_uid = String.Empty
        m_tid = 0
        m_ticket = String.Empty
        m_revision = String.Empty
        m_account = String.Empty
        m_queued = New Date(1990, 1, 1, 0, 0, 0)
        m_posted = New Date(1990, 1, 1, 0, 0, 0)
        m_client_filename = String.Empty
        m_filename = String.Empty
        m_filetype = String.Empty
        m_mimetype = String.Empty
        m_length = 0
        m_comment = String.Empty
        m_attachment_type = String.Empty
        m_thumbnail = Nothing
    End Sub

    ''' <summary>
    ''' The thumbnail is cloned rather than shared, so disposing or changing one instance's image
    ''' leaves the other's intact. A source with no thumbnail leaves this instance with Nothing.
    ''' </summary>
    Public Sub CopyFrom(ByRef T As CTicket_Attachments)
        m_id = T.m_id
        m_cid = T.m_cid
        m_uid = T.m_uid
        m_tid = T.m_tid
        m_ticket = T.m_ticket
        m_revision = T.m_revision
        m_account = T.m_account
        m_queued = T.m_queued
        m_posted = T.m_posted
        m_client_filename = T.m_client_filename
        m_filename = T.m_filename
        m_filetype = T.m_filetype
        m_mimetype = T.m_mimetype
        m_length = T.m_length
        m_comment = T.m_comment
        m_attachment_type = T.m_attachment_type
        m_thumbnail = Nothing
        If T.m_thumbnail Is Nothing = False Then
            m_thumbnail = T.m_thumbnail.Clone
        End If
    End Sub

    ''' <summary>
    ''' Every column except thumbnail is converted without a DBNull check, so under Option Strict
    ''' Off a null in any of them makes the conversion throw.
    ''' </summary>
    Public Sub CopyFrom(ByRef DR As DataRow)
        m_id = DR("id")
        m_cid = DR("cid")
        m_uid = DR("uid")
        m_tid = DR("tid")
        m_ticket = DR("ticket")
        m_revision = DR("revision")
        m_account = DR("account")
        m_queued = DR("queued")
        m_posted = DR("posted")
        m_client_filename = DR("client_filename")
        m_filename = DR("filename")
        m_filetype = DR("filetype")
        m_mimetype = DR("mimetype")
        m_length = DR("length")
        m_comment = DR("comment")
        m_attachment_type = DR("attachment_type")
        m_thumbnail = Nothing
        If IsDBNull(DR("thumbnail")) = False Then
            ' An image made by Image.FromStream needs its stream for its whole life, so it is
            ' copied into a new Bitmap. That copy lets both the stream-backed image and the stream
            ' be released here.
            Dim Buffer As Byte() = DR("thumbnail")
            Dim MyMemoryStream As New System.IO.MemoryStream(Buffer, 0, Buffer.Length)
            Using StreamImage As Image = Image.FromStream(MyMemoryStream, True)
                m_thumbnail = New Bitmap(StreamImage)
            End Using

            MyMemoryStream.Close()
            MyMemoryStream = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The thumbnail is not compared, so two instances with different images but equal fields count
    ''' as identical.
    ''' </summary>
    Public Function Identical(ByRef T As CTicket_Attachments) As Boolean
        If m_id <> T.m_id Then Return False
        If m_cid <> T.m_cid Then Return False
        If m_uid <> T.m_uid Then Return False
        If m_tid <> T.m_tid Then Return False
        If m_ticket <> T.m_ticket Then Return False
        If m_revision <> T.m_revision Then Return False
        If m_account <> T.m_account Then Return False
        If m_queued <> T.m_queued Then Return False
        If m_posted <> T.m_posted Then Return False
        If m_client_filename <> T.m_client_filename Then Return False
        If m_filename <> T.m_filename Then Return False
        If m_filetype <> T.m_filetype Then Return False
        If m_mimetype <> T.m_mimetype Then Return False
        If m_length <> T.m_length Then Return False
        If m_comment <> T.m_comment Then Return False
        If m_attachment_type <> T.m_attachment_type Then Return False
        Return True ' they are identical
    End Function


    ''' <summary>
    ''' Each field becomes a key=value line ending in CRLF, and the comment goes through
    ''' Base64Encode on its own before the whole block is encoded again. Dates use a 12-hour
    ''' invariant format with AM/PM and whole seconds, so a time of 14:05:09.5 is written as
    ''' 02:05:09 PM and comes back from FromString without the half second.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim B As New System.Text.StringBuilder
        B.Append("id=" & m_id & vbCrLf)
        B.Append("cid=" & m_cid & vbCrLf)
        B.Append("uid=" & m_uid & vbCrLf)
        B.Append("tid=" & m_tid & vbCrLf)
        B.Append("ticket=" & m_ticket & vbCrLf)
        B.Append("revision=" & m_revision & vbCrLf)
        B.Append("account=" & m_account & vbCrLf)
        B.Append("queued=" & m_queued.ToString("yyyy-MM-dd hh:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture) & vbCrLf)
        B.Append("posted=" & m_posted.ToString("yyyy-MM-dd hh:mm:ss tt", System.Globalization.CultureInfo.InvariantCulture) & vbCrLf)
        B.Append("client_filename=" & m_client_filename & vbCrLf)
        B.Append("filename=" & m_filename & vbCrLf)
        B.Append("filetype=" & m_filetype & vbCrLf)
        B.Append("mimetype=" & m_mimetype & vbCrLf)
        B.Append("length=" & m_length & vbCrLf)
        B.Append("comment=" & CMUtility.Base64Encode(m_comment) & vbCrLf)
        B.Append("attachment_type=" & m_attachment_type & vbCrLf)
        Return CMUtility.Base64Encode(B.ToString)
    End Function

    ''' <summary>
    ''' Starts from a Reset instance, so any key absent from the text keeps its default and the
    ''' thumbnail stays Nothing. Keys match case-insensitively, and unknown keys are skipped.
    ''' </summary>
    Public Shared Function FromString(ByVal szString As String) As CTicket_Attachments
        Dim sr As StringReader = Nothing
        sr = New StringReader(CMUtility.Base64Decode(szString))
        Dim line = sr.ReadLine
        Dim result As New CTicket_Attachments
        Do Until line Is Nothing
            ' Splitting into at most two parts keeps later equals signs in the value, so
            ' filename=a=b.txt yields key filename and value a=b.txt. A line with no equals sign
            ' gives a one-element array, which throws only if its key matches a case below.
            Dim item = line.Split("=".ToCharArray, 2)
            Select Case item(0).ToLower
                Case "id"
                    ' Integer.Parse throws on text that is not a whole number in range, and that
                    ' ends the whole parse.
                    result.m_id = Integer.Parse(item(1))
                Case "cid"
                    result.m_cid = Integer.Parse(item(1))
                Case "uid"
                    result.m_uid = item(1)
                Case "tid"
                    result.m_tid = Integer.Parse(item(1))
                Case "ticket"
                    result.m_ticket = item(1)
                Case "revision"
                    result.m_revision = item(1)
                Case "account"
                    result.m_account = item(1)
                Case "queued"
                    ' DateTime.Parse reads the invariant-formatted text from ToString using the
                    ' current culture.
                    result.m_queued = DateTime.Parse(item(1))
                Case "posted"
                    result.m_posted = DateTime.Parse(item(1))
                Case "client_filename"
                    result.m_client_filename = item(1)
                Case "filename"
                    result.m_filename = item(1)
                Case "filetype"
                    result.m_filetype = item(1)
                Case "mimetype"
                    result.m_mimetype = item(1)
                Case "length"
                    result.m_length = Integer.Parse(item(1))
                Case "comment"
                    result.m_comment = CMUtility.Base64Decode(item(1))
                Case "attachment_type"
                    result.m_attachment_type = item(1)
            End Select
            line = sr.ReadLine
        Loop
        sr.Close()
        sr = Nothing
        Return result
    End Function
End Class
