Imports System.Text
Imports System.IO

Public Class HelperFunc

    ''' <summary>
    ''' Returns a one-element array whose only entry is szRoot joined with
    ''' "&lt;m_state&gt;_&lt;m_county&gt;" from CC; for root "C:\Maps", state "S1" and county "C2"
    ''' the entry is "C:\Maps\S1_C2".
    ''' </summary>
    Public Shared Function GetMappingTargetFolders(szRoot As String, CC As CCounties) As String()

        Dim Folders(0) As String 'Create an array to hold folder names
        Folders(0) = Path.Combine(szRoot, String.Format("{0}_{1}", CC.m_state, CC.m_county))
        Return Folders

    End Function

    ''' <summary>
    ''' Trims sz and accepts 1, Yes, Y, True, T, ON or OK in any letter case. Every other value,
    ''' including "0", "No" and the empty string, yields False. Passing Nothing throws on the Trim
    ''' call.
    ''' </summary>
    Public Shared Function IsStringTrue(sz As String) As Boolean

        Dim szString As String
        szString = sz.Trim
        If String.Compare("1", szString, True) = 0 Then Return True
        If String.Compare("Yes", szString, True) = 0 Then Return True
        If String.Compare("Y", szString, True) = 0 Then Return True
        If String.Compare("True", szString, True) = 0 Then Return True
        If String.Compare("T", szString, True) = 0 Then Return True
        If String.Compare("ON", szString, True) = 0 Then Return True
        If String.Compare("OK", szString, True) = 0 Then Return True
        Return False

    End Function

    Public Shared Sub DebugWriteMapCoords(szPrefix As String, ByRef theMapCoords As PolyMap.MapCoordinates)

    End Sub

    ''' <summary>
    ''' Writes one WKT line describing a geographic coordinate system on the North American 1983
    ''' datum with degree units. Any existing file at szFilename is replaced.
    ''' </summary>
    Public Shared Sub WriteProjectionFile(szFilename As String)

        Dim outfile As IO.StreamWriter
        outfile = New StreamWriter(szFilename)
        outfile.WriteLine("GEOGCS[""GCS_North_American_1983"",DATUM[""D_North_American_1983"",SPHEROID[""GRS_1980"",6378137,298.257222101]],PRIMEM[""Greenwich"",0],UNIT[""Degree"",0.017453292519943295]]")
        outfile.Close()
        outfile = Nothing

    End Sub

    ''' <summary>
    ''' Parses XML of the form DataSetToString produces into a new DataSet. The inline schema is
    ''' read, so column types come back along with values. Any failure, malformed XML included, is
    ''' swallowed and Nothing is returned, so callers must test the result.
    ''' </summary>
    Public Shared Function DataSetFromString(ByRef szString As String) As System.Data.DataSet

        Dim tr As IO.TextReader = Nothing
        Dim xr As Xml.XmlReader = Nothing
        Dim DS As System.Data.DataSet = Nothing

        Try
            tr = New IO.StringReader(szString)
            ' Clearing XmlResolver stops the reader from fetching external DTDs or entities that
            ' the text refers to.
            xr = New Xml.XmlTextReader(tr) With {.XmlResolver = Nothing}
            DS = New System.Data.DataSet()
            DS.ReadXml(xr, XmlReadMode.ReadSchema)
        Catch ex As Exception
            DS = Nothing
        End Try

        Return DS

    End Function

    ''' <summary>
    ''' Serialises DS to XML with its schema embedded, the form DataSetFromString reads back. If
    ''' writing fails, or DS is Nothing, the builder is emptied and an empty string is returned
    ''' instead of a partial document.
    ''' </summary>
    Public Shared Function DataSetToString(ByRef DS As System.Data.DataSet) As String

        Dim SB As New System.Text.StringBuilder()
        Dim tw As New System.IO.StringWriter(SB)

        Try
            DS.WriteXml(tw, System.Data.XmlWriteMode.WriteSchema)
            tw.Close()
        Catch ex As Exception
            SB.Length = 0
        End Try

        Return SB.ToString()

    End Function

    ''' <summary>
    ''' Steps back one day at a time from the current local time until the weekday matches, keeping
    ''' the time of day. If today already is theDay it returns now. Called on a Wednesday with
    ''' Monday, it subtracts two days; the loop runs at most six times.
    ''' </summary>
    Public Shared Function GetPreviousDayOfWeek(theDay As DayOfWeek) As DateTime
        Dim z As DateTime = DateTime.Now
        Dim Day As New TimeSpan(1, 0, 0, 0)
        Dim d As TimeSpan = Day
        While (z.DayOfWeek <> theDay)
            z = z - d
        End While
        Return z
    End Function

    ''' <summary>
    ''' Resolves the name through DNS and returns the first address as text. A result with no
    ''' addresses throws when the list is indexed.
    ''' </summary>
    Public Shared Function HostnameToIP(szHostname As String) As String
        Dim host As System.Net.IPHostEntry = System.Net.Dns.Resolve(szHostname)
        Return host.AddressList(0).ToString
    End Function

    ''' <summary>
    ''' Left-pads a number to nTicketLength with zeros and keeps a leading letter in front. "A123"
    ''' at length 7 becomes "A" plus "123" padded to six, giving "A000123"; "45" at length 5 becomes
    ''' "00045". Empty input, text with * or % wildcards, and text already at or past the length
    ''' come back unchanged.
    ''' </summary>
    Public Shared Function ExpandTicketNumber(szTicket As String, nTicketLength As Integer) As String

        'VERY HACKy

        If szTicket.Length = 0 Then Return ""
        If szTicket.IndexOf("*") >= 0 Then Return szTicket
        If szTicket.IndexOf("%") >= 0 Then Return szTicket
        If szTicket.Length >= nTicketLength Then Return szTicket
        Dim sz As String
        If Char.IsLetter(szTicket.Chars(0)) Then
            ' The Replace turns every space into a zero, so a space already inside the input is
            ' converted along with the padding.
            sz = String.Format("{0}{1}", szTicket.Chars(0), szTicket.Substring(1).PadLeft(nTicketLength - 1)).Replace(" ", "0")
        Else
            sz = szTicket.PadLeft(nTicketLength).Replace(" ", "0")
        End If
        Return sz

    End Function

    ''' <summary>
    ''' Builds map bounds for a view centred on latitude/longitude. The point is converted to UTM
    ''' metres and moved half of height north and south, and half the width east and west, where the
    ''' width is height scaled by xsize/ysize. Both corners are then converted back to degrees. With
    ''' height 1000, xsize 800 and ysize 600, the east-west offset is 500*800/600, about 666.7
    ''' metres.
    ''' </summary>
    Public Shared Function GetMapCoordsFromMinData(height As Int32, latitude As Double, longitude As Double, xsize As Integer, ysize As Integer) As PolyMap.MapCoordinates

        'x corresponds to longitude
        'y corresponds to latitute

        Dim MinLong, MinLat, Zone, MinNorth, MinEast, MaxNorth, MaxEast, MaxLong, MaxLat As Double
        Dim nDestZone As Int32
        Dim DestNorthZone As String
        Dim Translator As New clsTranslation()

        clsTranslation.toUTM(longitude, latitude, nDestZone, MinNorth, MinEast, DestNorthZone)
        clsTranslation.fromUTM(nDestZone, MinNorth + (height / 2), MinEast - (((height / 2) * xsize) / ysize), MinLong, MinLat)
        clsTranslation.fromUTM(nDestZone, MinNorth - (height / 2), MinEast + (((height / 2) * xsize) / ysize), MaxLong, MaxLat)
        ' The last two arguments are degrees per pixel along each axis. Math.Abs keeps them
        ' positive whichever corner holds the larger value.
        Return New PolyMap.MapCoordinates(MinLat, MaxLat, MinLong, MaxLong, (Math.Abs(MinLong - MaxLong) / xsize), (Math.Abs(MinLat - MaxLat) / ysize))

    End Function

    ''' <summary>
    ''' Picks the largest binary unit below the value and rounds to two decimals. 1536 gives "1.5 K"
    ''' and 5242880 gives "5 MB"; anything under 1024, negatives included, is shown in bytes.
    ''' </summary>
    Public Shared Function GetSizeDescription(nSize As Long) As String

        Dim szSize As String = String.Empty

        If nSize < 1024 Then
            Return String.Format("{0} Bytes", nSize)
        ElseIf nSize < 1048576 Then
            Return String.Format("{0} K", Math.Round(nSize / 1024, 2))
        ElseIf nSize < 1073741824 Then
            Return String.Format("{0} MB", Math.Round(nSize / 1048576, 2))
        ElseIf nSize < 1099511627776 Then
            Return String.Format("{0} GB", Math.Round(nSize / 1073741824, 2))
        Else
            Return String.Format("{0} TB", Math.Round(nSize / 1099511627776, 2))
        End If

    End Function

    ''' <summary>
    ''' Returns a new Bitmap the same size as original, drawn with bilinear interpolation. The
    ''' caller owns the result and should dispose it; the Graphics used for drawing is disposed
    ''' here.
    ''' </summary>
    Public Shared Function CopyImage(original As Image) As Image

        Dim w As Integer = original.Width
        Dim h As Integer = original.Height

        Dim bmp As New Bitmap(original, w, h)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear

        ' Render the original image into the bitmap at the specified
        ' width and height.
        g.DrawImage(original, New Rectangle(0, 0, w, h), 0, 0,
                    original.Width, original.Height, GraphicsUnit.Pixel)

        ' Clean up. We don't want any memory leaks.
        g.Dispose()

        Return bmp

    End Function

    ''' <summary>
    ''' Scales original into an nWidth by nHeight bitmap. To keep the aspect ratio, it first fits
    ''' the image to the width, shrinks it further if it is too tall, then centres it on white.
    ''' 400x200 into 100x100 draws at 100x50 with y=25; 200x400 first becomes 100x200, then is
    ''' halved to 50x100 with x=25. Otherwise the image is stretched to fill the target.
    ''' </summary>
    Public Shared Function GenerateThumbnail(original As Image, nWidth As Integer, nHeight As Integer, Optional bMaintainAspectRatio As Boolean = True) As Image

        Dim bmp As New Bitmap(original, nWidth, nHeight)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear

        If bMaintainAspectRatio Then

            Dim h2 As Single
            Dim w2 As Single

            'NEW ASPECT RATIO

            Dim ratio1 As Single = CSng(nWidth) / CSng(original.Width)

            w2 = original.Width * ratio1
            h2 = original.Height * ratio1

            If (h2 > nHeight) Then
                Dim ratio2 As Single = (nHeight / h2)
                w2 = w2 * ratio2
                h2 = h2 * ratio2
            End If

            Dim x As Single = (nWidth - w2) / 2.0F
            Dim y As Single = (nHeight - h2) / 2.0F

            ' The bitmap was created holding a stretched copy of original, so it is cleared to
            ' white before the centred draw; otherwise that copy would show around the edges.
            g.Clear(Color.White)
            g.DrawImage(original, x, y, w2, h2)

        Else

            ' Render the original image into the bitmap at the specified
            ' width and height.
            g.DrawImage(original, New Rectangle(0, 0, nWidth, nHeight), 0, 0, original.Width, original.Height, GraphicsUnit.Pixel)

        End If

        ' Clean up. We don't want any memory leaks.
        g.Dispose()

        Return bmp

    End Function

    ''' <summary>
    ''' Builds a "lanletra=" name/value string. The value r from Crypto.Password(6) is placed in
    ''' front of Crypto.f's output, and Crypto.f receives r plus a text joining the current UTC
    ''' time, " GMT", the account and the password with commas. The whole is hex-encoded by
    ''' Crypto.AscToHex. The time text follows the current culture's date format.
    ''' </summary>
    Public Shared Function LanletraCookie(ByVal szAccount As String, ByVal szPassword As String) As String
        Dim r As String = Crypto.Password(6)
        Return "lanletra" & "=" & Crypto.AscToHex(r & Crypto.f(r, True, Now.ToUniversalTime & " GMT," & szAccount & "," & szPassword))
    End Function


End Class

''' <summary>
''' Orders ListView rows by one column's sub-item text using the chosen comparison type, then
''' reverses or disables the result according to Order. Set SortColumn, Order and CompareMethod
''' before the list sorts.
''' </summary>
Public Class ListViewColumnSorter
    Implements IComparer

    Public Enum ListViewColumnSorterCompareType
        CaseInsensitiveStringCompare
        CaseSensitiveStringCompare
        NumericCompare
        DateTimeCompare
    End Enum

    Private m_ComparisonType As ListViewColumnSorterCompareType
    Private m_ColumnToSort As Int32
    Private m_OrderOfSort As SortOrder
    Private m_ObjectCompare As CaseInsensitiveComparer

    ''' <summary>
    ''' Scratch values overwritten on every Compare call; nothing carries between calls.
    ''' </summary>
    Private x_Date As Date
    Private y_Date As Date
    Private x_Int As Integer
    Private y_Int As Integer

    ''' <summary>
    ''' The comparison type is set here rather than in Reset. Reset therefore restores column 0, no
    ''' order and a new case-insensitive comparer, but keeps whatever comparison type was chosen.
    ''' </summary>
    Public Sub New()

        m_ComparisonType = ListViewColumnSorterCompareType.CaseInsensitiveStringCompare
        Reset()

    End Sub

    Public Sub DebugTrace()

    End Sub

    Public Sub Reset()

        m_ColumnToSort = 0
        m_OrderOfSort = SortOrder.None
        m_ObjectCompare = New CaseInsensitiveComparer()

    End Sub

    ''' <summary>
    ''' Both arguments must be ListViewItem, and each needs a sub-item at SortColumn or the indexer
    ''' throws. With Order set to None, every pair compares as 0.
    ''' </summary>
    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare

        Dim compareResult As Integer
        Dim listviewX As ListViewItem
        Dim listviewY As ListViewItem

        listviewX = DirectCast(x, ListViewItem)
        listviewY = DirectCast(y, ListViewItem)

        Select Case m_ComparisonType

            Case ListViewColumnSorterCompareType.CaseInsensitiveStringCompare
                compareResult = m_ObjectCompare.Compare(listviewX.SubItems(m_ColumnToSort).Text, listviewY.SubItems(m_ColumnToSort).Text)

            Case ListViewColumnSorterCompareType.CaseSensitiveStringCompare
                compareResult = String.Compare(listviewX.SubItems(m_ColumnToSort).Text, listviewY.SubItems(m_ColumnToSort).Text)

            Case ListViewColumnSorterCompareType.DateTimeCompare
                ' Text starting with "00" is treated as 1 January 1950, so such entries sort
                ' before any later parsed date. Other text must parse as a date in the current
                ' culture, or Date.Parse throws.
                If Not listviewX.SubItems(m_ColumnToSort).Text.StartsWith("00") Then
                    x_Date = Date.Parse(listviewX.SubItems(m_ColumnToSort).Text)
                Else
                    x_Date = New Date(1950, 1, 1)
                End If
                If Not listviewY.SubItems(m_ColumnToSort).Text.StartsWith("00") Then
                    y_Date = Date.Parse(listviewY.SubItems(m_ColumnToSort).Text)
                Else
                    y_Date = New Date(1950, 1, 1)
                End If
                compareResult = Date.Compare(x_Date, y_Date)

            Case ListViewColumnSorterCompareType.NumericCompare
                ' Val reads only the leading number, so "12 items" is 12 and empty or non-numeric
                ' text is 0. CInt rounds to even, so "2.5" becomes 2 and ties with "2"; values
                ' beyond the Integer range throw.
                x_Int = CInt(Val(listviewX.SubItems(m_ColumnToSort).Text))
                y_Int = CInt(Val(listviewY.SubItems(m_ColumnToSort).Text))
                compareResult = x_Int.CompareTo(y_Int)

        End Select

        If m_OrderOfSort = SortOrder.Ascending Then
            Return compareResult
        ElseIf m_OrderOfSort = SortOrder.Descending Then
            ' Negating the result swaps before and after, giving descending order.
            Return (-compareResult)
        Else
            Return 0
        End If

    End Function

    Public Property SortColumn() As Int32

        Set(ByVal value As Int32)
            m_ColumnToSort = value
        End Set

        Get
            Return m_ColumnToSort
        End Get

    End Property

    Public Property Order() As System.Windows.Forms.SortOrder

        Set(ByVal Value As SortOrder)
            m_OrderOfSort = Value
        End Set

        Get
            Return m_OrderOfSort
        End Get

    End Property

    Public Property CompareMethod() As ListViewColumnSorterCompareType

        Set(ByVal Value As ListViewColumnSorterCompareType)
            m_ComparisonType = Value
        End Set

        Get
            Return m_ComparisonType
        End Get

    End Property

End Class

''' <summary>
''' Holds drawing settings for one user map layer and round-trips them through a single
''' pipe-separated string. ToString writes the eight fields in a fixed order, and FromString reads
''' them back in the same order.
''' </summary>
Public Class UserMapLayerData

    Public m_szLayerName As String = String.Empty
    Public m_szLayerType As String = String.Empty 'Point, Line, Poly
    ''' <summary>
    ''' Default is a semi-transparent red, alpha 80 of 255.
    ''' </summary>
    Public m_Color As Color = Color.FromArgb(80, 192, 32, 32)
    Public m_szLabelAttributeField As String = String.Empty
    Public m_nLineStyle As Integer = 0
    Public m_nLineWidth As Integer = 1
    Public m_nFillStyle As Integer = -1
    Public m_nPointStyle As Integer = 0

    Private Const FIELD_COUNT As Integer = 8

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Copies only the layer name and maps shape type code "1", "3" or "5" to Point, Line or Poly.
    ''' Any other code throws, and the style fields keep their defaults.
    ''' </summary>
    Public Sub New(ByVal L As CUserMapLayerInfo)

        m_szLayerName = L.m_szLayerName

        Select Case L.m_szShapeType
            Case "1"
                m_szLayerType = "Point"
            Case "3"
                m_szLayerType = "Line"
            Case "5"
                m_szLayerType = "Poly"
            Case Else
                Throw New Exception("UserMapLayerData: Unknown Layer Type: " & L.m_szShapeType)
        End Select

    End Sub

    ''' <summary>
    ''' Throws when FromString rejects the text, so a constructed instance has had all eight fields
    ''' parsed.
    ''' </summary>
    Public Sub New(ByVal szDataString As String)

        If Not (FromString(szDataString)) Then
            Throw New System.Exception("Invalid data for CUserMapLayerData")
        End If

    End Sub

    ''' <summary>
    ''' Colour is stored as its signed ARGB integer so FromString can rebuild it with
    ''' Color.FromArgb. A layer name or label field containing "|" adds a field, and FromString will
    ''' then reject the string.
    ''' </summary>
    Public Overrides Function ToString() As String

        Dim aryFields() As String = {m_szLayerName, m_szLayerType, m_Color.ToArgb.ToString, m_szLabelAttributeField, m_nLineStyle.ToString, m_nLineWidth.ToString, m_nFillStyle.ToString, m_nPointStyle.ToString}
        Return String.Join("|", aryFields)

    End Function

    Public Function FromString(ByVal szDataString As String) As Boolean

        Dim aryFields() As String = Nothing

        Try

            'Split fields

            aryFields = szDataString.Split("|".ToCharArray)
            ' Exactly eight fields are required; an extra or missing separator fails here, before
            ' any field is changed.
            If aryFields.Length <> FIELD_COUNT Then Return False

            'Process fields

            m_szLayerName = aryFields(0)
            m_szLayerType = aryFields(1)
            m_Color = Color.FromArgb(CInt(aryFields(2)))
            m_szLabelAttributeField = aryFields(3)
            m_nLineStyle = Integer.Parse(aryFields(4))
            m_nLineWidth = Integer.Parse(aryFields(5))
            m_nFillStyle = Integer.Parse(aryFields(6))
            m_nPointStyle = Integer.Parse(aryFields(7))

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

End Class

''' <summary>
''' Reads and writes ListView column display order; both shared helpers work through the managed
''' DisplayIndex property, not through the declared SendMessage.
''' </summary>
Public Class Win32API

    Public Declare Auto Function SendMessage Lib "User32.dll" (ByVal hWnd As IntPtr, ByVal msg As Int32, ByVal wParam As Int32, ByVal lParam() As Int32) As IntPtr

    Public Const LVM_SETCOLUMNORDERARRAY As Int32 = 4154, LVM_GETCOLUMNORDERARRAY As Int32 = 4155

    ''' <summary>
    ''' Fills columns so that position i holds the index of the column displayed at i. Three columns
    ''' with DisplayIndex 2, 0 and 1 give {1, 2, 0}. Returns False and leaves columns untouched when
    ''' there are no columns.
    ''' </summary>
    Public Shared Function ListView_GetColumnOrderArray(ByRef LV As System.Windows.Forms.ListView, ByRef columns() As Int32) As Boolean

        Dim x As Int32
        Dim aryOrder() As Int32
        x = LV.Columns.Count
        If x < 1 Then Return False 'No columns, nothing to do
        ReDim aryOrder(x - 1)
        For Each ch As System.Windows.Forms.ColumnHeader In LV.Columns
            aryOrder(ch.DisplayIndex) = ch.Index
        Next
        columns = aryOrder
        Return True

    End Function

    ''' <summary>
    ''' Inverse of ListView_GetColumnOrderArray: the column whose index is columns(i) moves to
    ''' display position i. columns needs an entry per column and every index must be valid, or the
    ''' indexer throws. With no columns nothing changes; the result is True whenever it returns.
    ''' </summary>
    Public Shared Function ListView_SetColumnOrderArray(ByRef LV As System.Windows.Forms.ListView, ByRef columns() As Int32) As Boolean

        Dim i, x As Int32
        x = LV.Columns.Count
        For i = 0 To x - 1
            LV.Columns(columns(i)).DisplayIndex = i
        Next
        Return True

    End Function

End Class

''' <summary>
''' Wraps the WinINet connection-state call. Each function asks for the current flags and returns
''' them, tests one bit, or turns the set bits into text.
''' </summary>
Public Class WinINetAPI

    Public Declare Function InternetCheckConnection Lib "wininet.dll" (ByVal szURL As String, ByVal dwFlags As Integer, ByVal dwReserved As Integer) As Boolean
    Public Declare Function InternetGetConnectedState Lib "wininet.dll" (ByRef dwFlags As Integer, ByVal dwReserved As Integer) As Integer

    ''' <summary>
    ''' Bits combined in the flags word filled by InternetGetConnectedState; each helper tests one
    ''' of them with And.
    ''' </summary>
    <Flags()> _
    Private Enum ConnectionStates
        Modem = 1
        LAN = 2
        Proxy = 4
        ModemBusy = 8
        RasInstalled = 16
        Offline = 32
        Configured = 64
    End Enum

    Private Const FLAG_ICC_FORCE_CONNECTION As Integer = 1

    ''' <summary>
    ''' Returns the raw flags word when the call succeeds. Returns 0 when the call reports no
    ''' connection or wininet.dll cannot be loaded.
    ''' </summary>
    Public Shared Function GetInternetGetConnectedState() As Integer

        Dim statusDWORD As Integer = 0

        Try
            If InternetGetConnectedState(statusDWORD, 0) Then
                Return statusDWORD
            Else
                Return 0
            End If
        Catch ex As DllNotFoundException
            ' No wininet here (Mono on Linux): a constant state, so the monitor's server probes decide.
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Uses only the call's return value, not the flags. Unlike GetInternetGetConnectedState, none
    ''' of the functions below catches a missing wininet.dll.
    ''' </summary>
    Public Shared Function IsNetConnectOnline() As Boolean

        Dim dwEvaluate As Integer = 0

        If InternetGetConnectedState(dwEvaluate, 0) = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' The call's return value is ignored and only the LAN bit is read. dwEvaluate starts at 0, so
    ''' the bit is clear unless the call sets it.
    ''' </summary>
    Public Shared Function IsNetConnectedViaLAN() As Boolean

        Dim dwEvaluate As Integer = 0

        InternetGetConnectedState(dwEvaluate, 0)

        If (dwEvaluate And ConnectionStates.LAN) > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Same pattern as the LAN check, testing the Modem bit.
    ''' </summary>
    Public Shared Function IsNetConnectViaModem() As Boolean

        Dim dwEvaluate As Integer = 0

        InternetGetConnectedState(dwEvaluate, 0)

        If (dwEvaluate And ConnectionStates.Modem) > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Shared Function IsNetConnectViaProxy() As Boolean

        Dim dwEvaluate As Integer = 0

        InternetGetConnectedState(dwEvaluate, 0)

        If (dwEvaluate And ConnectionStates.Proxy) > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Reads the Offline bit and, like the other single-bit checks, ignores whether the call
    ''' succeeded.
    ''' </summary>
    Public Shared Function IsNetOffline() As Boolean

        Dim dwEvaluate As Integer = 0

        InternetGetConnectedState(dwEvaluate, 0)

        If (dwEvaluate And ConnectionStates.Offline) > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Lists the set bits as space-separated tokens in a fixed order: NET_CONFIG, LAN, PROXY,
    ''' MODEM, OFFLINE, MODEM_BUSY, RAS_INSTALLED. With Configured, LAN and Proxy set, the result is
    ''' "NET_CONFIG LAN PROXY " with a trailing space. A failed call gives "NO_CONNECTION".
    ''' </summary>
    Public Shared Function GetNetConnectionDescriptionShort() As String

        Dim dwDescription As Integer
        Dim strDescription As New System.Text.StringBuilder()

        If InternetGetConnectedState(dwDescription, 0) Then

            ' The Integer from And is treated as a Boolean, so any nonzero masked value counts as
            ' set.
            If (dwDescription And ConnectionStates.Configured) Then
                strDescription.Append("NET_CONFIG ")
            End If

            If (dwDescription And ConnectionStates.LAN) Then
                strDescription.Append("LAN ")
                ' PROXY is reported only inside the LAN branch, so a proxy bit without LAN is not
                ' shown.
                If (dwDescription And ConnectionStates.Proxy) Then
                    strDescription.Append("PROXY ")
                End If
            End If

            If (dwDescription And ConnectionStates.Modem) Then
                strDescription.Append("MODEM ")
            End If

            If (dwDescription And ConnectionStates.Offline) Then
                strDescription.Append("OFFLINE ")
            End If

            If (dwDescription And ConnectionStates.ModemBusy) Then
                strDescription.Append("MODEM_BUSY ")
            End If

            If (dwDescription And ConnectionStates.RasInstalled) Then
                strDescription.Append("RAS_INSTALLED")
            End If

        Else
            strDescription.Append("NO_CONNECTION")
        End If

        Return strDescription.ToString()

    End Function

    ''' <summary>
    ''' Makes the same tests as the short form but writes sentences, each followed by a new line.
    ''' The proxy remark again appears only for LAN connections.
    ''' </summary>
    Public Shared Function GetNetConnectionDescription() As String

        Dim dwDescription As Integer
        Dim strDescription As New Text.StringBuilder()

        If InternetGetConnectedState(dwDescription, 0) Then

            If (dwDescription And ConnectionStates.Configured) Then
                strDescription.Append("You have a network connection configured.")
                strDescription.Append(vbNewLine)
            End If

            If (dwDescription And ConnectionStates.LAN) Then
                strDescription.Append("The local system connects to the Internet via a LAN")
                If (dwDescription And ConnectionStates.Proxy) Then
                    strDescription.Append(", and uses a proxy server. ")
                Else
                    strDescription.Append(".")
                End If
                strDescription.Append(vbNewLine)
            End If

            If (dwDescription And ConnectionStates.Modem) Then
                strDescription.Append("The local system uses a modem to connect to the Internet. ")
                strDescription.Append(vbNewLine)
            End If

            If (dwDescription And ConnectionStates.Offline) Then
                strDescription.Append("The connection is currently offline.")
                strDescription.Append(vbNewLine)
            End If

            If (dwDescription And ConnectionStates.ModemBusy) Then
                strDescription.Append("The local system's modem is busy with a non-Internet connection.")
                strDescription.Append(vbNewLine)
            End If

            If (dwDescription And ConnectionStates.RasInstalled) Then
                strDescription.Append("Remote Access Services are installed on this system.")
                strDescription.Append(vbNewLine)
            End If

        Else
            strDescription.Append("Not connected to the internet now.")
            strDescription.Append(vbNewLine)
        End If

        Return strDescription.ToString()

    End Function

End Class
