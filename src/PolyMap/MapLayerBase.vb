Namespace PolyMap
''' <summary>
''' The file formats under MapLayerWriter and MapLayerReaderForwardFast: an ESRI shapefile (.shp
''' shapes, .shx index, both behind a 100-byte header) and a dBASE III table (.dbf) of attributes.
''' The shape files hold the file code, file length and record headers big-endian and everything
''' else little-endian; lengths there count 16-bit words. The table is little-endian throughout.
''' </summary>
Public Class MapLayerBase
    Public Structure ShapeHeader
        Public filecode As Integer
        Public filelength As Integer 'in 16-bit words
        Public version As Integer
        Public shapetype As Integer
        Public xmin, ymin, xmax, ymax As Double
    End Structure

    Protected shapehdr As ShapeHeader
    Protected indexhdr As ShapeHeader
    Protected dbhdr As MapLayerStructure

    'each index record is 8 bytes after the 100-byte header
    Public ReadOnly Property number_of_shapes() As Integer
        Get
            Return (indexhdr.filelength * 2 - 100) \ 8
        End Get
    End Property

    Protected Function GetHeader(ByVal br As BinaryReaderExtended) As ShapeHeader
        Dim h As ShapeHeader
        h.filecode = br.ReadInt32BE()
        br.ReadBytes(20)
        h.filelength = br.ReadInt32BE()
        h.version = br.ReadInt32()
        h.shapetype = br.ReadInt32()
        h.xmin = br.ReadDouble()
        h.ymin = br.ReadDouble()
        h.xmax = br.ReadDouble()
        h.ymax = br.ReadDouble()
        br.ReadBytes(32) 'Z and M ranges
        Return h
    End Function

    ''' <summary>
    ''' "" when the header describes a shape file of fileLength bytes in a supported type, else
    ''' what is wrong.
    ''' </summary>
    Public Shared Function verify(ByVal header As ShapeHeader, ByVal fileLength As Integer) As String
        If header.filecode <> 9994 Then Return "Not a shape file"
        If header.version <> 1000 Then Return "Unsupported shape file version " & header.version
        If header.filelength * 2 <> fileLength Then Return "Shape file length does not match its header"
        If Not [Enum].IsDefined(GetType(shapetypes), header.shapetype) Then Return "Unsupported shape type " & header.shapetype
        Return ""
    End Function

    ''' <summary>
    ''' Reads the table header and its field descriptors, up to the terminating byte 13.
    ''' </summary>
    Protected Function GetDbHeader(ByVal br As BinaryReaderExtended) As MapLayerStructure
        Dim re As New MapLayerStructure
        br.ReadBytes(8) 'version, date of last update, record count
        re.hdrsize = br.ReadInt16()
        re.reclen = br.ReadInt16()
        br.ReadBytes(20)
        Dim start As Integer = 1 'byte 0 of a record is the deletion flag
        Dim b As Byte = br.ReadByte()
        Do While b <> 13
            Dim name As String = (ChrW(b) & New String(br.ReadChars(10))).Split(Chr(0))(0)
            Dim typ As Char = br.ReadChar()
            br.ReadBytes(4)
            Dim len As Integer = br.ReadByte()
            re.add_attrib(name, len, typ, br.ReadByte())
            re.fields(re.numflds - 1).fieldstart = start
            start += len
            br.ReadBytes(14)
            b = br.ReadByte()
        Loop
        Return re
    End Function

    ''' <summary>
    ''' Writes the three headers of a layer of numrecords records in the extent given, whose shape
    ''' file is filesize bytes long (at least its header), and ends the table with byte 26.
    ''' </summary>
    Protected Sub WriteHeaders(ByVal shp As BinaryWriterExtended, ByVal shx As BinaryWriterExtended, ByVal dbf As BinaryWriterExtended, _
                               ByVal filesize As Integer, ByVal numrecords As Integer, ByVal top As Double, ByVal bottom As Double, _
                               ByVal left As Double, ByVal right As Double, ByVal mls As MapLayerStructure)
        Dim extent As New MapRect(top, bottom, left, right)
        WriteShapeHeader(shp, Math.Max(filesize, 100), mls.tablecode, extent)
        WriteShapeHeader(shx, 100 + 8 * numrecords, mls.tablecode, extent)
        Dim reclen As Integer = 1
        For i As Integer = 0 To mls.numflds - 1
            reclen += mls.fields(i).fieldlength
        Next
        dbf.Write(CByte(3))
        dbf.Write(New Byte() {CByte(Today.Year - 1900), CByte(Today.Month), CByte(Today.Day)})
        dbf.Write(numrecords)
        dbf.Write(CShort(32 * mls.numflds + 33))
        dbf.Write(CShort(reclen))
        dbf.Write(New Byte(19) {})
        For i As Integer = 0 To mls.numflds - 1
            Dim name(10) As Byte
            Text.Encoding.ASCII.GetBytes(mls.fields(i).fldname, 0, Math.Min(10, mls.fields(i).fldname.Length), name, 0)
            dbf.Write(name)
            dbf.Write(CByte(AscW(mls.fields(i).fieldtyp)))
            dbf.Write(New Byte(3) {})
            dbf.Write(CByte(mls.fields(i).fieldlength))
            dbf.Write(CByte(mls.fields(i).fielddecimalcount))
            dbf.Write(New Byte(13) {})
        Next
        dbf.Write(CByte(13))
        dbf.Write(CByte(26))
    End Sub

    Private Sub WriteShapeHeader(ByVal bw As BinaryWriterExtended, ByVal filesize As Integer, ByVal shapetype As Integer, ByVal extent As MapRect)
        bw.Seek(0, IO.SeekOrigin.Begin)
        bw.WriteInt32BE(9994)
        bw.Write(New Byte(19) {})
        bw.WriteInt32BE(filesize \ 2)
        bw.Write(1000)
        bw.Write(shapetype)
        WriteBox(bw, extent)
        bw.Write(New Byte(31) {}) 'Z and M ranges
    End Sub

    Private Sub WriteBox(ByVal bw As BinaryWriterExtended, ByVal extent As MapRect)
        bw.Write(extent.Left)
        bw.Write(extent.Bottom)
        bw.Write(extent.Right)
        bw.Write(extent.Top)
    End Sub

    ''' <summary>
    ''' Rewrites the lengths, type and extent in the shape and index headers and the record count
    ''' in the table after a record was added. The whole shape header is written, so a changed
    ''' extent needs nothing more.
    ''' </summary>
    Protected Sub update_header(ByVal shp As BinaryWriterExtended, ByVal shx As BinaryWriterExtended, ByVal dbf As BinaryWriterExtended, _
                                ByVal filesize As Integer, ByVal recordnumber As Integer, ByVal tablecode As Integer, _
                                ByVal fileextent As MapRect, ByVal extent_changed As Boolean)
        WriteShapeHeader(shp, filesize, tablecode, fileextent)
        WriteShapeHeader(shx, 100 + 8 * recordnumber, tablecode, fileextent)
        dbf.Seek(4, IO.SeekOrigin.Begin)
        dbf.Write(recordnumber)
    End Sub

    Protected Function verify_shapetype_supported(ByVal shape As Object) As Boolean
        Return TypeOf shape Is MapPoint OrElse TypeOf shape Is MapPoints OrElse TypeOf shape Is MapShape
    End Function

    ''' <summary>
    ''' Writes one record at the writer's position and returns its content length in bytes. The
    ''' record number is zero-based here and one-based in the file. A polygon ring is closed, as the
    ''' format requires.
    ''' </summary>
    Protected Function write_shape(ByVal bw As BinaryWriterExtended, ByVal shape As Object, ByVal shapetype As shapetypes, ByVal extent As MapRect, ByVal recordnumber As Integer) As Integer
        Dim rings As New List(Of MapPoint())
        If TypeOf shape Is MapPoint Then
            rings.Add(New MapPoint() {CType(shape, MapPoint)})
        ElseIf TypeOf shape Is MapPoints Then
            rings.Add(CType(shape, MapPoints).Points)
        ElseIf shape IsNot Nothing Then
            For Each part As MapPoints In CType(shape, MapShape).Parts.Part
                Dim pts As New List(Of MapPoint)(part.Points)
                If shapetype = shapetypes.polygon AndAlso Not pts(0).Equals(pts(pts.Count - 1)) Then pts.Add(pts(0))
                rings.Add(pts.ToArray)
            Next
        End If
        Dim n As Integer = 0
        For Each r As MapPoint() In rings
            n += r.Length
        Next
        Dim contentlength As Integer
        Select Case shapetype
            Case shapetypes.point : contentlength = 20
            Case shapetypes.multipoint : contentlength = 40 + 16 * n
            Case shapetypes.polyline, shapetypes.polygon : contentlength = 44 + 4 * rings.Count + 16 * n
            Case Else : contentlength = 4
        End Select
        bw.WriteInt32BE(recordnumber + 1)
        bw.WriteInt32BE(contentlength \ 2)
        bw.Write(CInt(shapetype))
        Select Case shapetype
            Case shapetypes.point
                bw.Write(rings(0)(0).X)
                bw.Write(rings(0)(0).Y)
            Case shapetypes.multipoint, shapetypes.polyline, shapetypes.polygon
                WriteBox(bw, extent)
                If shapetype <> shapetypes.multipoint Then
                    bw.Write(rings.Count)
                    bw.Write(n)
                    Dim start As Integer = 0
                    For Each r As MapPoint() In rings
                        bw.Write(start)
                        start += r.Length
                    Next
                Else
                    bw.Write(n)
                End If
                For Each r As MapPoint() In rings
                    For Each p As MapPoint In r
                        bw.Write(p.X)
                        bw.Write(p.Y)
                    Next
                Next
        End Select
        Return contentlength
    End Function

    ''' <summary>
    ''' Reads the record at the reader's position: its number (numread), content length in bytes,
    ''' type, extent, and its points as "x,y,x,y" with parts joined by ":" (MapShape.ToString's
    ''' form; "" for a null shape).
    ''' </summary>
    Protected Sub ReadShapeString(ByVal br As BinaryReaderExtended, ByRef contentlength As Integer, ByRef numread As Integer, _
                                  ByRef shapetype As Integer, ByRef shapestring As String, ByVal headershapetype As Integer, _
                                  ByRef top As Double, ByRef bot As Double, ByRef left As Double, ByRef right As Double)
        numread = br.ReadInt32BE()
        contentlength = br.ReadInt32BE() * 2
        shapetype = br.ReadInt32()
        If shapetype <> shapetypes.null AndAlso shapetype <> headershapetype Then
            Throw New Exception("Shape type " & shapetype & " in a layer of type " & headershapetype)
        End If
        top = 0 : bot = 0 : left = 0 : right = 0
        shapestring = ""
        If shapetype = shapetypes.point Then
            left = br.ReadDouble() : bot = br.ReadDouble()
            right = left : top = bot
            shapestring = New MapPoint(left, bot).ToString
        ElseIf shapetype <> shapetypes.null Then
            left = br.ReadDouble() : bot = br.ReadDouble() : right = br.ReadDouble() : top = br.ReadDouble()
            Dim nparts As Integer = 1
            If shapetype <> shapetypes.multipoint Then nparts = br.ReadInt32()
            Dim starts(nparts) As Integer
            starts(nparts) = br.ReadInt32()
            If shapetype <> shapetypes.multipoint Then
                For i As Integer = 0 To nparts - 1
                    starts(i) = br.ReadInt32()
                Next
            End If
            Dim sb As New Text.StringBuilder
            For i As Integer = 0 To nparts - 1
                If i > 0 Then sb.Append(":")
                For j As Integer = starts(i) To starts(i + 1) - 1
                    If j > starts(i) Then sb.Append(",")
                    sb.Append(New MapPoint(br.ReadDouble(), br.ReadDouble()).ToString)
                Next
            Next
            shapestring = sb.ToString
        End If
    End Sub
End Class

''' <summary>
''' A layer's shape type and attribute fields, and for a table read from disk its header size and
''' record length in bytes.
''' </summary>
Public Class MapLayerStructure
    Public tablecode As shapetypes
    Public numflds As Integer
    Public fields() As dbrechdr
    Public hdrsize As Integer
    Public reclen As Integer

    Public Sub New()
    End Sub

    Public Sub New(ByVal mls As MapLayerStructure)
        tablecode = mls.tablecode
        numflds = mls.numflds
        If mls.fields IsNot Nothing Then fields = CType(mls.fields.Clone, dbrechdr())
        hdrsize = mls.hdrsize
        reclen = mls.reclen
    End Sub

    Public Property ShapeType() As shapetypes
        Get
            Return tablecode
        End Get
        Set(ByVal value As shapetypes)
            tablecode = value
        End Set
    End Property

    Public ReadOnly Property NumberOfAttributes() As Integer
        Get
            Return numflds
        End Get
    End Property

    ''' <summary>
    ''' Adds a field: its name (up to 10 characters are stored), width in characters, dBASE type
    ''' (C text, N number …) and number of decimals.
    ''' </summary>
    Public Sub add_attrib(ByVal name As String, ByVal len As Integer, ByVal type As Char, ByVal decimals As Integer)
        ReDim Preserve fields(numflds)
        fields(numflds).fldname = name
        fields(numflds).fieldlength = len
        fields(numflds).fieldtyp = type
        fields(numflds).fielddecimalcount = decimals
        numflds += 1
    End Sub

    ''' <summary>
    ''' The index of the field of that name in any case, or -1.
    ''' </summary>
    Public Function FindAttribIndex(ByVal name As String) As Integer
        For i As Integer = 0 To numflds - 1
            If String.Compare(fields(i).fldname, name, True) = 0 Then Return i
        Next
        Return -1
    End Function
End Class

''' <summary>
''' Reads a layer file with big-endian integers beside the little-endian ones of BinaryReader.
''' Text is Latin-1, one byte a character, so ReadChars(n) reads n bytes.
''' </summary>
Public Class BinaryReaderExtended
    Inherits IO.BinaryReader

    Public Sub New(ByVal fs As IO.FileStream)
        MyBase.New(fs, Text.Encoding.GetEncoding(28591))
    End Sub

    Public Function ReadInt32BE() As Integer
        Dim b() As Byte = ReadBytes(4)
        Return (CInt(b(0)) << 24) Or (CInt(b(1)) << 16) Or (CInt(b(2)) << 8) Or b(3)
    End Function
End Class

''' <summary>
''' Writes a layer file with big-endian integers beside the little-endian ones of BinaryWriter.
''' Text is Latin-1, one byte a character.
''' </summary>
Public Class BinaryWriterExtended
    Inherits IO.BinaryWriter

    Public Sub New(ByVal fs As IO.FileStream)
        MyBase.New(fs, Text.Encoding.GetEncoding(28591))
    End Sub

    Public Sub WriteInt32BE(ByVal value As Integer)
        Write(New Byte() {CByte((value >> 24) And &HFF), CByte((value >> 16) And &HFF), CByte((value >> 8) And &HFF), CByte(value And &HFF)})
    End Sub
End Class
End Namespace
