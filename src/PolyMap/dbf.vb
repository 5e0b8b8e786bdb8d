Namespace PolyMap
Public Class MapLayerWriter
    Inherits MapLayerBase
    Implements IDisposable

    'storage for a single record, before it's actually written to file
    Dim Recordshape As Object
    Dim RecordAttribs As String()
    Dim RecordExtent As MapRect

    Dim recordnumber As Integer 'NOTE this is also one more than the highest index used - called nrecords in file header
    Dim filesize As Integer

    Dim MLStruct As MapLayerStructure

    Dim fileextent As MapRect 'holds minimum extent that covers all shapes in layer

    Dim shpfs As System.IO.FileStream
    Dim shpbw As BinaryWriterExtended
    Dim dbffs As System.IO.FileStream
    Dim dbfbw As BinaryWriterExtended
    Dim shxfs As System.IO.FileStream
    Dim shxbw As BinaryWriterExtended

    Public Sub New(ByVal filename As String, ByVal mls As MapLayerStructure)
        MyBase.new()

        'initialise the storage and the file
        MLStruct = New MapLayerStructure(mls)
        ' The upper bound is the count minus one, so a layer with no attributes gets an empty
        ' array.
        ReDim RecordAttribs(mls.NumberOfAttributes - 1)

        'create the shape and db files
        shpfs = New System.IO.FileStream(filename + ".shp", IO.FileMode.Create)
        shpbw = New BinaryWriterExtended(shpfs)

        dbffs = New System.IO.FileStream(filename + ".dbf", IO.FileMode.Create)
        dbfbw = New BinaryWriterExtended(dbffs)

        shxfs = New System.IO.FileStream(filename + ".shx", IO.FileMode.Create)
        shxbw = New BinaryWriterExtended(shxfs)

        ' Search index files left from an earlier layer of the same name would describe other
        ' records.
        delete_indexes(filename)

        ' Zero records and zero extent make an empty layer. add updates these header values
        ' through update_header.
        WriteHeaders(shpbw, shxbw, dbfbw, 0, 0, 0, 0, 0, 0, mls)

        recordnumber = 0
        ' The shape file header is 100 bytes, so the first record starts there.
        filesize = 100
        ' Nothing marks that no record has been written yet, so add takes the first record's
        ' bounds.
        fileextent = Nothing
    End Sub

    Public Sub New(ByVal filename_to_append_to As String)
        MyBase.new()

        ' Only the shape file is checked here. A missing table or index file fails when it is
        ' opened below.
        If System.IO.File.Exists(filename_to_append_to + ".shp") = False Then
            Throw New Exception("File not found")
        End If

        'just initialise details
        Dim MLR As New MapLayerReaderForwardFast(filename_to_append_to)
        MLStruct = MLR.struct
        ReDim RecordAttribs(MLStruct.NumberOfAttributes - 1)
        fileextent = MLR.file_extent
        ' Numbering continues after the existing records.
        recordnumber = MLR.number_of_shapes
        ' This is the current length in bytes, so the next index entry points at the end of the
        ' file.
        filesize = CInt(FileLen(filename_to_append_to + ".shp"))
        MLR.close()

        'and open the files, positioning at the end ready for writing
        'the write methods position themselves as well, so strictly this positioning is unneccessary
        shpfs = New System.IO.FileStream(filename_to_append_to + ".shp", IO.FileMode.Open)
        shpfs.Seek(0, IO.SeekOrigin.End)
        shpbw = New BinaryWriterExtended(shpfs)

        dbffs = New System.IO.FileStream(filename_to_append_to + ".dbf", IO.FileMode.Open)
        dbffs.Seek(0, IO.SeekOrigin.End)
        dbfbw = New BinaryWriterExtended(dbffs)

        shxfs = New System.IO.FileStream(filename_to_append_to + ".shx", IO.FileMode.Open)
        shxfs.Seek(0, IO.SeekOrigin.End)
        shxbw = New BinaryWriterExtended(shxfs)

        'delete indexes files for the filename
        'the record number is invalid with respect to the indexes stored
        'a better approach would be to open the index file and update
        delete_indexes(filename_to_append_to)
    End Sub

    Public Sub flush()
        shpbw.Flush()
        shxbw.Flush()
        dbfbw.Flush()
    End Sub

    Public Sub [close]()
        ' Closing a binary writer also closes its stream, so the FileStream Close after it has no
        ' further effect.
        shpbw.Close()
        shpfs.Close()
        shxbw.Close()
        shxfs.Close()
        dbfbw.Close()
        dbffs.Close()
    End Sub

    Private Sub delete_indexes(ByVal filename As String)
        'delete indexes files for the filename
        'index files limited to 2 files that we have design control of
        If IO.File.Exists(filename + ".si1") Then
            IO.File.Delete(filename + ".si1")
        End If
        If IO.File.Exists(filename + ".si2") Then
            IO.File.Delete(filename + ".si2")
        End If

        'split filename into directory and generic filename and delete any other index files that exist
        Dim fixeddisk As String
        Dim filebasename As String
        Dim filenameposition As Integer
        ' For example, "C:\maps\roads" splits into directory "C:\maps" and base name "roads", so
        ' files matching "roads.di*" are deleted there.
        filenameposition = Math.Max(filename.LastIndexOf("/"), Math.Max(filename.LastIndexOf("\"), filename.LastIndexOf(":")))

        If filenameposition = -1 Then
            fixeddisk = System.IO.Directory.GetCurrentDirectory
            filebasename = filename
        Else
            fixeddisk = filename.Substring(0, filenameposition)
            filebasename = filename.Substring(filenameposition + 1)
        End If

        Dim s As String
        For Each s In System.IO.Directory.GetFiles(fixeddisk, filebasename + ".di*")
            System.IO.File.Delete(s)
        Next
    End Sub

    Public Sub add()
        'stream pointers are not aligned correctly here
        'the read methods take care of all that
        shpbw.BaseStream.Seek(0, IO.SeekOrigin.End)
        Dim newsize As Integer
        Dim shapetype As shapetypes
        ' The null shape type is written when no shape was set for this record.
        If shape Is Nothing Then
            shapetype = shapetypes.null
        Else
            shapetype = MLStruct.tablecode
        End If
        newsize = write_shape(shpbw, Recordshape, shapetype, RecordExtent, recordnumber)
        shxbw.Seek(0, IO.SeekOrigin.End)
        ' Index entries hold the record offset and content length in 16-bit words. filesize still
        ' holds the length before this record, so the entry points at where this record begins.
        ' For example, the first record of a new file starts at byte 100, which is stored as 50.
        shxbw.WriteInt32BE(filesize \ 2) 'stored in 2 byte words
        shxbw.WriteInt32BE(newsize \ 2) 'stored in 2 byte words

        ' The table ends with the end-of-file marker byte 26. Seeking back one byte lets the new
        ' record overwrite it, and the marker is written again after the record, so the file
        ' always ends with exactly one marker.
        dbfbw.BaseStream.Seek(-1, IO.SeekOrigin.End)
        write_attribs()
        dbfbw.Write(Convert.ToByte(26))

        'VERY BIG PROBLEM HERE - the nrecords in the dbf has to be set to the totoal number of records written - not the actual record number
        '   - otherwise excel fails to open the dbf - although it does not object to a null layer where nrecords is set to zero with zero records
        '   - maybe it objects to a file length different to the actual length, contained in the nrecords

        'the file extent is encoded in the file itself, so ensure that it contains full file extent
        Dim extent_changed As Boolean
        extent_changed = False
        ' A layer with no records has no extent, so the first record's bounds become the layer
        ' bounds. Each later record can only widen them.
        If fileextent Is Nothing Then
            fileextent = RecordExtent
            extent_changed = True
        Else
            If fileextent.Left > RecordExtent.Left Then
                fileextent.Left = RecordExtent.Left
                extent_changed = True
            End If
            If fileextent.Right < RecordExtent.Right Then
                fileextent.Right = RecordExtent.Right
                extent_changed = True
            End If
            If fileextent.Bottom > RecordExtent.Bottom Then
                fileextent.Bottom = RecordExtent.Bottom
                extent_changed = True
            End If
            If fileextent.Top < RecordExtent.Top Then
                fileextent.Top = RecordExtent.Top
                extent_changed = True
            End If
        End If

        ' The 8-byte record header is added to the content length that write_shape returns. For
        ' example, a 100-byte header plus 20 bytes of content gives 128, the offset of the next
        ' record.
        filesize += newsize + 8
        ' recordnumber is raised only after the record is written. While writing it was the
        ' zero-based number of this record; now it is the count stored in the headers.
        recordnumber += 1
        ' extent_changed tells update_header whether the layer bounds grew with this record.
        update_header(shpbw, shxbw, dbfbw, filesize, recordnumber, MLStruct.tablecode, fileextent, extent_changed)

    End Sub

   
    Public Sub add(ByRef mlr As MapLayerReaderForwardFast)
        ' Setting shape also takes its bounds as the record extent.
        shape = mlr.shape
        Dim i As Integer
        ' The reader's attribute count must not exceed this writer's, or the index goes out of
        ' range.
        For i = 0 To mlr.NumberOfAttributes - 1
            Me(i) = mlr(i)
        Next
        add()
    End Sub

    Private Sub write_attribs()
        'very important to ensure that record is only written without any nulls. Record ends with newline character 26
        'seen as though the original file didn't have a next record here, (we've done a dbf -- selection -- dbf)
        dbfbw.Write(" "c) 'for the del - write a space as we don't bother to process deleted records (marked with '*')

        Dim s As String
        Dim i, j As Integer
        For i = 0 To NumberOfAttributes - 1
            ' Each value is padded to the field length, and only the first fieldlength characters
            ' are written. For example, with length 5, "AB" becomes "AB   " and "ABCDEFG" becomes
            ' "ABCDE". An attribute left as Nothing throws here, so set every attribute before
            ' add.
            s = Me(i).PadRight(MLStruct.fields(i).fieldlength)
            For j = 0 To MLStruct.fields(i).fieldlength - 1
                ' One byte is written per character. A character whose Asc value is outside 0 to
                ' 255 makes CByte throw.
                dbfbw.Write(CByte(Asc(s.Substring(j, 1))))
            Next
        Next
    End Sub

    Default Public Property attrib(ByVal index As Integer) As String
        Get
            Return RecordAttribs(index)
        End Get
        Set(ByVal Value As String)
            RecordAttribs(index) = Value
        End Set
    End Property

    Default Public Property attrib(ByVal field As String) As String
        Get
            Dim i As Integer
            i = MLStruct.FindAttribIndex(field)
            ' FindAttribIndex returns -1 for an unknown name.
            If i = -1 Then
                Throw New Exception("Unknown attribute requested")
            End If

            Return Me.attrib(i)
        End Get
        Set(ByVal Value As String)
            Dim i As Integer
            i = MLStruct.FindAttribIndex(field)
            If i = -1 Then
                Throw New Exception("Unknown attribute requested")
            End If

            Me.attrib(i) = Value
        End Set
    End Property

    Public Property shape() As Object
        Get
            Return Recordshape
        End Get
        Set(ByVal Value As Object)
            If verify_shapetype_supported(Value) = False Then
                Throw New Exception("Unsupported ashape type")
            End If
            Recordshape = Value
            ' Value.extent is resolved at run time, so the shape object must expose an extent
            ' member.
            RecordExtent = Value.extent
        End Set
    End Property

    Public ReadOnly Property shape_type() As String
        Get
            ' This throws when no shape has been set.
            Return Recordshape.GetType.Name
        End Get
    End Property

    Public ReadOnly Property extent() As MapRect
        'return extent of record
        Get
            Return RecordExtent
        End Get
    End Property

    Public ReadOnly Property file_extent() As MapRect
        'note the best way to do this is to compare each record with (A) the previous one
        '   instead do it properly
        'and (B) set the new extent in the file as well, ensuring that the correct minimum
        '   is calculated when the file is updated
        Get
            Return fileextent
        End Get
    End Property

    Public ReadOnly Property NumberOfAttributes() As Integer
        Get
            Return MLStruct.NumberOfAttributes
        End Get
    End Property

    Public ReadOnly Property AttribName(ByVal index As Integer) As String
        Get
            Return MLStruct.fields(index).fldname
        End Get
    End Property

    'IDisposable: ignores all args as any class that implements this should
    'override it
    Protected Sub Dispose()
        close()
    End Sub

    Private Sub Dispose1() Implements IDisposable.Dispose
        Dispose()
    End Sub
End Class

Public Class MapLayerReaderForwardFast
    Inherits MapLayerBase
    Implements IDisposable

    'MapLayerReader is used to see the current maplayer structure and extent
    'just the w style constructor is needed
    'also a method to find the first record, next record et al

    Dim RecordNumber As Integer

    'current record
    Dim recordshapestring As String 'stores the shape as a string. 
    Dim recordshapetype As Integer
    Dim attribstring As String 'stores the attributes as a string
    Dim RecordExtent As MapRect
    Dim recordextenttop As Double
    Dim recordextentbot As Double
    Dim recordextentleft As Double
    Dim recordextentright As Double

    Dim filename As String

    Dim shpfs As System.IO.FileStream
    Dim shpbr As BinaryReaderExtended
    Dim dbffs As System.IO.FileStream
    Dim dbfbr As BinaryReaderExtended
    Dim shxfs As System.IO.FileStream
    Dim shxbr As BinaryReaderExtended
    Public Sub New(ByVal filename As String)
        MyBase.new()
        Me.filename = filename

        ' The files are opened read-only with read sharing. Several readers can share a layer, but
        ' opening the same files for writing fails while these are open.
        shpfs = New System.IO.FileStream(filename + ".shp", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        shpbr = New BinaryReaderExtended(shpfs)
        shapehdr = GetHeader(shpbr)
        Dim verify As String
        verify = MapLayerBase.verify(shapehdr, CInt(shpfs.Length))
        ' Only the shape file is open at this point, so closing it is all the cleanup a rejected
        ' header needs.
        If verify <> "" Then
            shpfs.Close()
            Throw New Exception(verify)
        End If

        shxfs = New System.IO.FileStream(filename + ".shx", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        shxbr = New BinaryReaderExtended(shxfs)
        indexhdr = GetHeader(shxbr)

        dbffs = New System.IO.FileStream(filename + ".dbf", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        dbfbr = New BinaryReaderExtended(dbffs)
        dbhdr = GetDbHeader(dbfbr)

        ' With no shapes, RecordNumber stays 0 and eof reports True at once.
        If number_of_shapes > 0 Then
            Me.FindFirst()
        End If
    End Sub

    Public Sub [close]()
        shpbr.Close()
        shpfs.Close()
        shxbr.Close()
        shxfs.Close()
        dbfbr.Close()
        dbffs.Close()
    End Sub

    Public ReadOnly Property eof() As Boolean
        'runs off the end of the file
        Get
            ' Negative record numbers also count as end of file.
            If RecordNumber < Me.number_of_shapes AndAlso RecordNumber >= 0 Then
                Return False
            End If
            Return True
        End Get
    End Property

    'reads the attributes as a string
    Private Sub getdbf()
        attribstring = New String(dbfbr.ReadChars(dbhdr.reclen))
    End Sub

    'read a particular attribute
    Default Public ReadOnly Property attrib(ByVal index As Integer) As String
        'approach:
        ' get substring of the relevant attribute,
        'if the attribute type is numeric, remove all nulls and  if the value places a decimal point in the correct place, if necessary
        'otherwise leave spaces
        'as string
        Get
            Dim s As String

            s = Me.attribstring.Substring(dbhdr.fields(index).fieldstart, dbhdr.fields(index).fieldlength)
            ' Null bytes are dropped from every field type.
            s = s.Replace(Chr(0), "")

            'sort out numeric decimal points inside attributes, if not sorted out already
            If CStr(dbhdr.fields(index).fieldtyp) = "N" Then
                ' An empty numeric field reads as "0" rather than an empty string. Non-numeric
                ' fields keep their padding spaces.
                If s.Trim.Length = 0 Then
                    s = "0"
                Else
                    If dbhdr.fields(index).fielddecimalcount > 0 AndAlso s.IndexOf(".") = -1 Then
                        ' A number stored without a point gets one placed decimalcount digits from
                        ' the field's end. For example, with length 6 and two decimals, "001234"
                        ' becomes "0012.34".
                        s = s.Insert(dbhdr.fields(index).fieldlength - dbhdr.fields(index).fielddecimalcount, ".")
                    End If
                End If
            End If

            Return s
        End Get
    End Property

    'reads the attribute but as a string.
    'also correctly handles decimal points stored in the attribute as '.'
    'as string
    Default Public ReadOnly Property attrib(ByVal field As String) As String
        Get
            Dim index As Integer
            index = dbhdr.FindAttribIndex(field)
            If index = -1 Then
                Throw New Exception("Unknown attribute requested")
            End If

            Return Me.attrib(index) 'call the integer access function
        End Get
    End Property

    'reads a record's attribute by row and column
    Default Public ReadOnly Property attrib(ByVal row As Integer, ByVal col As Integer) As String
        Get
            findrecnum(row)
            Return Me.attrib(col)
        End Get
    End Property

    Public Function getattribcol(ByVal name As String) As Integer
        Return dbhdr.FindAttribIndex(name)
    End Function

    'the shape as a MapPoint, MapLine, MapPoly or MapPoints; Nothing for a null shape
    Public ReadOnly Property shape() As Object
        Get
            Select Case recordshapetype
                Case shapetypes.point : Return New MapPoint(recordshapestring, "")
                Case shapetypes.polyline : Return New MapLine(recordshapestring, "")
                Case shapetypes.polygon : Return New MapPoly(recordshapestring, "")
                Case shapetypes.multipoint : Return New MapLine(recordshapestring, "").ToMapPoints
            End Select
            Return Nothing
        End Get
    End Property

    'the extent of all shapes, from the shape file header; Nothing for an empty layer
    Public ReadOnly Property file_extent() As MapRect
        Get
            If number_of_shapes = 0 Then Return Nothing
            Return New MapRect(shapehdr.ymax, shapehdr.ymin, shapehdr.xmin, shapehdr.xmax, "")
        End Get
    End Property

    'reads the shape as a string
    Public ReadOnly Property shapestring() As String
        Get
            Return Me.recordshapestring
        End Get
    End Property

    Public ReadOnly Property shape_type() As String
        Get
            Return CStr(Me.recordshapetype)
        End Get
    End Property

    'reads the extent of the shape
    Public ReadOnly Property extent() As MapRect
        Get
            If RecordExtent Is Nothing Then
                'note that the 'shape' declares the extent but there is no 'point' structure containing an extent
                'so tag extent solely onto the shape here
                RecordExtent = New MapRect(recordextenttop, recordextentbot, recordextentleft, recordextentright, "")
            End If
            Return RecordExtent
        End Get
    End Property

    Public ReadOnly Property extentleft() As Double
        'reads the extent of the shape
        Get
            Return recordextentleft
        End Get
    End Property

    Public ReadOnly Property extentright() As Double
        'reads the extent of the shape
        Get
            Return recordextentright
        End Get
    End Property

    Public ReadOnly Property extenttop() As Double
        'reads the extent of the shape
        Get
            Return recordextenttop
        End Get
    End Property

    Public ReadOnly Property extentbottom() As Double
        'reads the extent of the shape
        Get
            Return recordextentbot
        End Get
    End Property

    Public ReadOnly Property NumberOfAttributes() As Integer
        'returns the number of fields available
        Get
            Return dbhdr.numflds
        End Get
    End Property

    'return the name of the specified field
    Public ReadOnly Property AttribName(ByVal index As Integer) As String
        Get
            Return dbhdr.fields(index).fldname
        End Get
    End Property

    'return the type of the specified field
    Public ReadOnly Property AttribType(ByVal index As Integer) As Char
        Get
            Return dbhdr.fields(index).fieldtyp
        End Get
    End Property

    'return the length of the specified field
    Public ReadOnly Property AttribLength(ByVal index As Integer) As Integer
        Get
            Return dbhdr.fields(index).fieldlength
        End Get
    End Property

    'return the decimal count of the specified field
    Public ReadOnly Property AttribDecimalCount(ByVal index As Integer) As Integer
        Get
            Return dbhdr.fields(index).fielddecimalcount
        End Get
    End Property

    'record number of the current record
    Public ReadOnly Property recnum() As Integer
        Get
            Return RecordNumber
        End Get
    End Property

    'return the layer structure
    Public Function struct() As MapLayerStructure
        'could cache this
        Dim results As MapLayerStructure
        results = New MapLayerStructure

        results.tablecode = shapehdr.shapetype

        results.numflds = dbhdr.numflds
        ReDim results.fields(results.numflds - 1)
        Dim i As Integer
        For i = 0 To results.numflds - 1
            results.fields(i).fldname = dbhdr.fields(i).fldname
            results.fields(i).fieldtyp = dbhdr.fields(i).fieldtyp
            results.fields(i).fieldlength = dbhdr.fields(i).fieldlength
            results.fields(i).fielddecimalcount = dbhdr.fields(i).fielddecimalcount
        Next
        Return results
    End Function

    'find the first shape/record
    'returns false if there is no first shape/record
    Public Function FindFirst() As Boolean
        Return findrecnum(0)
    End Function

    Public Function findnext() As Boolean
        'find the next record - if the next record is eof, no change
        RecordNumber += 1
        If RecordNumber >= Me.number_of_shapes Then
            Return False 'moved off the end of the file
        End If
        'move to indexed position in indexes, collect shape stream pointer
        shxbr.BaseStream.Seek(100 + Me.recnum * 8, IO.SeekOrigin.Begin)
        Dim shapefilerecnum As Integer
        shapefilerecnum = shxbr.ReadInt32BE() * 2

        'move to shape location in shape file
        shpbr.BaseStream.Seek(shapefilerecnum, IO.SeekOrigin.Begin)
        get_the_shape()

        ' The table stream is not repositioned here. It relies on the previous getdbf or
        ' findrecnum leaving it at the start of this record, since each read consumes exactly one
        ' record of reclen characters.
        getdbf() 'read the attributes

        Return True 'moved to next record successfully
    End Function

    Public Function findrecnum(ByVal recnum As Integer) As Boolean
        'set the next record to the given recnum
        'if recnum is eof return false, no change
        'if recnum is negative throw exception

        'check number in range
        If recnum < 0 Then
            Throw New Exception("Negative record numbers invalid")
        ElseIf recnum >= Me.number_of_shapes Then
            Return False
        End If

        'move to indexed position in indexes, collect shape stream pointer
        shxbr.BaseStream.Seek(100 + recnum * 8, IO.SeekOrigin.Begin)
        Dim shapefilerecnum As Integer
        shapefilerecnum = shxbr.ReadInt32BE() * 2

        'move to shape location in shape file
        shpbr.BaseStream.Seek(shapefilerecnum, IO.SeekOrigin.Begin)

        'move to correct record in dbf file
        dbfbr.BaseStream.Seek(dbhdr.hdrsize + recnum * dbhdr.reclen, IO.SeekOrigin.Begin)

        'set the record number to the required record number then call findnext() to read it
        RecordNumber = recnum - 1
        Return findnext()
    End Function

    Private Sub get_the_shape()
        'read shape, decoding if neccessary
        Dim contentlength, numread As Integer
        ReadShapeString(shpbr, contentlength, numread, recordshapetype, recordshapestring, shapehdr.shapetype, _
                         recordextenttop, recordextentbot, recordextentleft, recordextentright)
        ' Clearing the cached rectangle makes extent build a fresh one for the new record.
        RecordExtent = Nothing
    End Sub

    'IDisposable: ignores all args as any class that implements this should override it
    Protected Sub Dispose()
        close()
    End Sub

    Private Sub Dispose1() Implements IDisposable.Dispose
        Dispose()
    End Sub
End Class

''' <summary>
''' This class keeps every record's bounds in a two-dimensional tree held in an array. It answers
''' overlap queries by skipping subtrees whose combined bounds miss the search area, then moves the
''' underlying reader to each hit.
''' </summary>
Public Class MapLayerReaderForwardFast_IntervalSearch
    Implements IDisposable
    Private data(10) As node
    Private nextdata As Integer

    Dim MLRff As MapLayerReaderForwardFast = Nothing

    Private results(10) As Integer
    Private numberofresults As Integer = 0 'also one more than highest index used
    Private atresult As Integer

    Public Sub New(ByVal filename As String)
        MyBase.new()

        MLRff = New MapLayerReaderForwardFast(filename)


        'the actual array of data
        ReDim data(Math.Max(10, MLRff.number_of_shapes - 1))

        'fill the data with a maplayerreaderforwardfast object

        MLRff.FindFirst()
        nextdata = 0
        Do Until MLRff.eof
            If data.Length = nextdata Then
                ' ReDim takes an upper bound, so length L becomes length 2L+1.
                ReDim Preserve data(data.Length * 2)
            End If
            data(nextdata).extent = MLRff.extent
            data(nextdata).recnum = MLRff.recnum

            data(nextdata).left = -1
            data(nextdata).right = -1
            nextdata += 1
            MLRff.findnext()
        Loop

        Dim i As Integer
        ' The loop starts at 1 because node 0 is already the root.
        For i = 1 To nextdata - 1
            add(i)
        Next

        ' With no records there is no root to augment.
        If nextdata > 0 Then
            aug(0)
        End If
    End Sub

    ''' <summary>
    ''' Tree levels alternate between comparing Left and Top, and equal keys go to the right. Node 0
    ''' is the root. Records are inserted in file order, so the depth of the tree depends on that
    ''' order.
    ''' </summary>
    Private Sub [add](ByVal i As Integer)
        'adds the node ref'd at data(i) to the main binary tree starting from cur
        'handles the special case when i = 0 i.e. 'tree' is empty already
        'otherwise add at index 
        Dim cur As Integer = 0
        Dim Curval As Double
        Dim Ival As Double
        Dim left As Boolean = True
        Do
            If left Then
                Curval = data(cur).extent.Left
                Ival = data(i).extent.Left
            Else
                Curval = data(cur).extent.Top
                Ival = data(i).extent.Top
            End If
            If Curval > Ival Then
                If data(cur).left = -1 Then
                    data(cur).left = i
                    Exit Do
                Else
                    cur = data(cur).left
                End If
            Else
                If data(cur).right = -1 Then
                    data(cur).right = i
                    Exit Do
                Else
                    cur = data(cur).right
                End If
            End If
            left = Not left
        Loop
    End Sub

    ''' <summary>
    ''' This runs post-order: both children are completed before the node, because a node's subtree
    ''' bounds are built from theirs.
    ''' </summary>
    Private Sub aug(ByVal i As Integer)
        'replaces the extentofsubtree value at each node by the bounding rect of the extent and
        'the extentofsubtree values of any children
        If data(i).left = -1 Then
            If data(i).right = -1 Then
                data(i).extentofsubtree = data(i).extent
            Else
                aug(data(i).right)
                data(i).extentofsubtree = (New MapRect(data(i).extent)).Add(data(data(i).right).extentofsubtree)
            End If
        Else
            If data(i).right = -1 Then
                aug(data(i).left)
                data(i).extentofsubtree = (New MapRect(data(i).extent)).Add(data(data(i).left).extentofsubtree)
            Else
                aug(data(i).right)
                aug(data(i).left)
                data(i).extentofsubtree = (New MapRect(data(i).extent)).Add(data(data(i).left).extentofsubtree).Add(data(data(i).right).extentofsubtree)
            End If
        End If
    End Sub
    Public Function [search](ByVal ext As MapRect) As Boolean
        numberofresults = 0
        If nextdata > 0 Then
            recurse(0, ext)
        End If
        ' This positions the reader on the first hit and returns False when nothing overlaps.
        Return findfirst() 'initialise the results when we return
    End Function

    Private Sub recurse(ByVal i As Integer, ByRef ext As MapRect)
        'if data(i).extent intersects with ext, add its reference to results
        'only recurse into children whose extentofsubtree intersects with ext
        'makes sure we only travel branches that contain intersecting nodes
        If data(i).extent.Intersect(ext) Then 'valid node
            If results.Length = numberofresults Then
                ReDim Preserve results(results.Length * 2)
            End If
            ' Results come out in tree order, not record order. Each record appears at most once,
            ' since each node is visited at most once.
            results(numberofresults) = data(i).recnum
            numberofresults += 1
        End If
        If data(i).left <> -1 Then
            If data(data(i).left).extentofsubtree.Intersect(ext) Then
                recurse(data(i).left, ext)
            End If
        End If
        If data(i).right <> -1 Then
            If data(data(i).right).extentofsubtree.Intersect(ext) Then
                recurse(data(i).right, ext)
            End If
        End If
    End Sub

    'iterates through the results
    Public Function eof() As Boolean
        Return Not (atresult < numberofresults)
    End Function

    'iterates through the results
    Public Function findfirst() As Boolean
        atresult = 0
        ' eof is checked first so results is never read past the last hit.
        Return Not eof() AndAlso MLRff.findrecnum(results(atresult))
    End Function

    'iterates through the results
    Public Function findnext() As Boolean
        atresult += 1
        Return Not eof() AndAlso MLRff.findrecnum(results(atresult))
    End Function

    'returns the current results record number. This is passed above to the mlrff object
    Public ReadOnly Property recordnumber() As Integer
        Get
            Return results(atresult)
        End Get
    End Property

    Public ReadOnly Property number_of_result() As Integer
        Get
            Return numberofresults
        End Get
    End Property

    Public ReadOnly Property number_of_shapes() As Integer
        'returns the total number of shapes available
        Get
            Return MLRff.number_of_shapes
        End Get
    End Property

    Public ReadOnly Property shapestring() As String
        'returns the current shapestring
        Get
            Return MLRff.shapestring
        End Get
    End Property

    Public ReadOnly Property shape_type() As String
        'returns the shape current record as a string
        Get
            Return MLRff.shape_type
        End Get
    End Property

    Public ReadOnly Property extent() As MapRect
        'returns the extent of current record
        Get
            Return MLRff.extent
        End Get
    End Property

    Public ReadOnly Property NumberOfAttributes() As Integer
        'returns the total number of attributes available
        Get
            Return MLRff.NumberOfAttributes
        End Get
    End Property
    Default Public ReadOnly Property attribname(ByVal index As Integer) As String
        'returns the name of the given attribute
        Get
            Return MLRff.AttribName(index)
        End Get
    End Property
    Public ReadOnly Property attribType(ByVal index As Integer) As Char
        'returns the type of the given attribute
        Get
            Return MLRff.AttribType(index)
        End Get
    End Property
    Public ReadOnly Property atribLength(ByVal index As Integer) As Integer
        'returns the length of the given attribute
        Get
            Return MLRff.AttribLength(index)
        End Get
    End Property
    Public ReadOnly Property attribDecimalCount(ByVal index As Integer) As Integer
        'returns the decimal count of the given attribute is number. If attribute is not numeric returns 0
        Get
            Return MLRff.AttribDecimalCount(index)
        End Get
    End Property
    Public ReadOnly Property attrib(ByVal index As Integer) As String
        'returns the value of the given attribute
        Get
            Return MLRff(index)
        End Get
    End Property
    Public ReadOnly Property attrib(ByVal name As String) As String
        'returns the value of the given attribute
        Get
            Return MLRff(name)
        End Get
    End Property

    Public ReadOnly Property global_extent() As MapRect
        'a copy of the extent of all records is returned
        Get
            Return New MapRect(data(0).extentofsubtree)
        End Get
    End Property

    Public Sub [close]()
        If MLRff IsNot Nothing Then
            MLRff.close()
            MLRff = Nothing
        End If
    End Sub

    ' IDisposable: ignores all args as any class that implements this should override it
    Protected Sub Dispose()
        close()
    End Sub

    Private Sub Dispose1() Implements IDisposable.Dispose
        Dispose()
    End Sub

    Private Structure node
        Dim recnum As Integer
        Dim extent As MapRect
        Dim left As Integer
        Dim right As Integer
        Dim extentofsubtree As MapRect
    End Structure
End Class

End Namespace
