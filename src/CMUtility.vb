Imports System.Drawing.Printing


Public Class CMUtility

	''' <summary>
	''' Mono's libgdiplus prints text as if hundredths of an inch were points, 100/72 too large: a
	''' 0.72 scale of the page puts it right. A preview, drawn on a bitmap, is right already.
	''' </summary>
	Public Shared Sub ScalePrintTextForMono(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
		If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Not CType(sender, System.Drawing.Printing.PrintDocument).PrintController.IsPreview Then e.Graphics.ScaleTransform(0.72F, 0.72F)
	End Sub
	''' <summary>
	''' Mono places a button's caption 4 px inside each edge and paints it only where its whole line
	''' fits, so a button lower than the line plus 8 px (22 px at 8.25 pt) shows no caption. The button
	''' grows about its middle.
	''' </summary>
	Public Shared Sub FitButtonHeightToCaption(ByVal ParamArray buttons() As Button)
		For Each B As Button In buttons
			Dim nHeight As Integer = Math.Max(B.Height, TextRenderer.MeasureText(B.Text, B.Font).Height + 8)
			B.SetBounds(B.Left, B.Top - (nHeight - B.Height) \ 2, B.Width, nHeight)
		Next
	End Sub
	Public Delegate Sub FlashDrawHandler(ByVal theControl As Control, ByVal path As System.Drawing.Drawing2D.GraphicsPath, ByVal width As Single)
	''' <summary>
	''' Draws the path in red straight onto the control, so its next Refresh wipes it. A map's flash
	''' thread calls it through the control's Invoke.
	''' </summary>
	Public Shared Sub FlashDrawPath(ByVal theControl As Control, ByVal path As System.Drawing.Drawing2D.GraphicsPath, ByVal width As Single)
		Using g As Graphics = theControl.CreateGraphics(), p As New Pen(Color.Red, width)
			g.DrawPath(p, path)
		End Using
	End Sub
	''' <summary>
	''' Opens a web address in the browser. Mono hands no URL to the system, so on Unix it goes to
	''' xdg-open.
	''' </summary>
	Public Shared Sub OpenURL(ByVal szURL As String)
		If Environment.OSVersion.Platform = PlatformID.Unix Then
			Process.Start("xdg-open", """" & szURL & """")
		Else
			Process.Start(szURL)
		End If
	End Sub
	Public Shared Sub ResizeListViewColumnsToFit(ByRef LV As ListView)
		For Each CH As ColumnHeader In LV.Columns
			CH.Width = -2
		Next
	End Sub
	Public Shared Function ParseMailHeaderField(ByRef szMailHeader As String, ByVal szField As String) As String
		Dim pos1 As Int32 = 0
		'We have to deal with the call to this method where the very first mail header 
		'field as returned from the server does not begin with a \r\n - it begins with
		'possible spaces then the mail header field we're looking for.
		If szMailHeader.StartsWith(szField) Then
			pos1 += szField.Length
		Else
			' Searching for CrLf plus the field anchors the match to the start of a line, so the
			' field name inside another value does not match.
			pos1 = szMailHeader.IndexOf(String.Format("{0}{1}", vbCrLf, szField))
			If pos1 <> -1 Then
				' Skip the 2-character CrLf and the field name. The value starts right after
				' szField, so a colon is skipped only if szField includes it.
				pos1 += 2 + szField.Length
			End If
		End If
		If pos1 = -1 Then
			Return ""
		End If
		Dim pos2 As Int32 = szMailHeader.IndexOf(vbCrLf, pos1)
		If pos2 = -1 Then
			' The last field may have no CrLf after it, so the rest of the string is taken.
			Return szMailHeader.Substring(pos1).Trim
		End If
		If pos2 = pos1 Then
			'should never happen as the header is terminated with \r\n\r\n
			Return ""
		End If
		Return szMailHeader.Substring(pos1, pos2 - pos1).Trim
	End Function

	Public Shared Function GetBaseEmailAddress(ByVal szTO As String) As String
		If szTO.Length = 0 Then
			Return szTO
		End If
		Dim pos1 As Int32 = szTO.LastIndexOf("<")
		If pos1 >= 0 Then
			Dim pos2 As Int32 = szTO.IndexOf(">", pos1)
			If pos2 > pos1 + 1 Then
				Return szTO.Substring(pos1 + 1, pos2 - pos1 - 1)
			End If
		End If
		Return szTO
	End Function

	''' <summary>
	''' Each "*" expands to A, B, C and D in turn, recursively. With n stars, 4^n entries are
	''' appended, starting with all A's: "12*3*" gives 16 entries, "12A3A" first. Existing entries
	''' are kept.
	''' </summary>
	Public Shared Sub ExpandQuickMapGrids(ByVal szGridSpec As String, ByRef ARR_GRIDS As ArrayList)
		Dim p As Integer = szGridSpec.IndexOf("*")
		If p < 0 Then
			ARR_GRIDS.Add(szGridSpec)
		ElseIf p = szGridSpec.Length - 1 Then
			Dim z As String = szGridSpec.Substring(0, p)
			ARR_GRIDS.Add(String.Format("{0}A", z))
			ARR_GRIDS.Add(String.Format("{0}B", z))
			ARR_GRIDS.Add(String.Format("{0}C", z))
			ARR_GRIDS.Add(String.Format("{0}D", z))
		Else
			Dim a As String = szGridSpec.Substring(0, p)
			Dim b As String = szGridSpec.Substring(p + 1)
			ExpandQuickMapGrids(String.Format("{0}A{1}", a, b), ARR_GRIDS)
			ExpandQuickMapGrids(String.Format("{0}B{1}", a, b), ARR_GRIDS)
			ExpandQuickMapGrids(String.Format("{0}C{1}", a, b), ARR_GRIDS)
			ExpandQuickMapGrids(String.Format("{0}D{1}", a, b), ARR_GRIDS)
		End If
	End Sub
	Public Shared Function ValidateDataset(ByRef DS As DataSet) As Boolean
		If IsNothing(DS) Then
			Return False
		End If
		If DS.Tables.Count = 0 Then
			Return False
		End If
		Return True
	End Function
	Public Shared Function IsStringInArrayList(ByVal szString As String, ByRef ARR As ArrayList) As Boolean
		For Each SZ As String In ARR
			' The comparison is case-sensitive. Every element must be a String for the For Each
			' cast.
			If String.Compare(SZ, szString) = 0 Then
				Return True
			End If
		Next
		Return False
	End Function
	Public Shared Function GetListViewColumnOrderString(ByRef LV As ListView, ByVal bReturnEmptyStringIfDefaultOrder As Boolean) As String
		If LV.Columns.Count = 0 Then
			Return ""
		End If
		Dim bIsDefaultOrder As Boolean = True
		Dim nColOrder() As Integer
		' Any failure of the column order call gives "".
		If Not (Win32API.ListView_GetColumnOrderArray(LV, nColOrder)) Then
			Return ""
		End If
		Dim nOrder As Int32
		Dim i As Int32
		Dim sb As New System.Text.StringBuilder(64)
		For i = 0 To LV.Columns.Count - 1
			nOrder = nColOrder(i)
			If sb.Length > 0 Then
				sb.Append(",")
			End If
			sb.Append(nOrder.ToString)
			If nOrder <> i Then
				bIsDefaultOrder = False
			End If
		Next
		' The default order 0,1,2,... gives "" when requested, so a stored string always means a
		' changed order. Otherwise the result looks like "0,2,1".
		If bIsDefaultOrder And bReturnEmptyStringIfDefaultOrder Then
			Return ""
		End If
		Return sb.ToString
	End Function

	Public Shared Function WriteFile(ByVal szFolder As String, ByVal szFilename As String, ByVal bAppend As Boolean, ByVal bAddCrLf As Boolean, ByRef szText As String) As Boolean
		If szFolder.EndsWith("\") Then
			Return WriteFile(String.Format("{0}{1}", szFolder, szFilename), bAppend, bAddCrLf, szText)
		End If
		Return WriteFile(String.Format("{0}\{1}", szFolder, szFilename), bAppend, bAddCrLf, szText)
	End Function

	''' <summary>
	''' Any exception returns False.
	''' </summary>
	Public Shared Function WriteFile(ByVal szFilename As String, ByVal bAppend As Boolean, ByVal bAddCrLf As Boolean, ByRef szText As String) As Boolean
		Try
			Using f As New System.IO.StreamWriter(szFilename, bAppend)
			If bAddCrLf Then
				f.WriteLine(szText)
			Else
				f.Write(szText)
			End If
			End Using
		Catch ex As Exception
			Return False
		End Try
		Return True
	End Function

	''' <summary>
	''' Any failure returns Nothing rather than "", so callers can tell a missing file from an empty
	''' one.
	''' </summary>
	Public Shared Function ReadFile(ByVal szFilename As String) As String
		Try
			Dim f As New System.IO.StreamReader(szFilename)
			Dim s As String = f.ReadToEnd
			f.Close()
			Return s
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Splitting on single spaces keeps empty items, so runs of spaces survive the Join. "o'brien"
	''' becomes "O'Brien".
	''' </summary>
	Public Shared Function Proper(ByVal st As String) As String
		Dim i, pos As Int32
		Dim SZ As String = st
		Dim item() As String = SZ.Split(New [Char]() {" "c})
		For i = 0 To UBound(item)
			If item(i).Length > 0 Then
				item(i) = item(i).Substring(0, 1).ToUpper + item(i).Substring(1).ToLower
			End If
		Next
		Dim s1 As String = Join(item, " ")
		pos = 0
		Do
			pos = s1.IndexOf("O'", pos)
			If pos = -1 OrElse pos + 2 >= s1.Length Then
				Exit Do
			End If
			s1 = s1.Replace("O'" + s1.Substring(pos + 2, 1), "O'" + s1.Substring(pos + 2, 1).ToUpper)
			' Move past this match so the search continues.
			pos += 1
		Loop
		Return s1
	End Function
	Public Shared Function ValidatePrinter(ByVal szPrinterName As String) As Boolean
		Dim sz As String
		For Each sz In System.Drawing.Printing.PrinterSettings.InstalledPrinters
			If StrComp(sz, szPrinterName) = 0 Then
				Return True
			End If
		Next
		Return False
	End Function


	Public Shared Function DocumentDataSet(ByRef DS As DataSet) As Boolean
		Dim sb As New System.Text.StringBuilder(4096)
		sb.AppendFormat("-------------------------------------------------------------{0}", vbCrLf)
		If DS Is Nothing Then
			sb.AppendFormat("Dataset = Nothing{0}", vbCrLf)
		Else
			sb.AppendFormat("DataSet.Tables.Count() = {0}{1}", DS.Tables.Count, vbCrLf)
			Dim nTblCnt As Int32 = 0
			Dim dc As DataColumn
			Dim dt As DataTable
			For Each dt In DS.Tables
				sb.Append(vbCrLf)
				nTblCnt += 1
				sb.AppendFormat("Table({0}).Name = '{1}'{2}", nTblCnt, dt.TableName, vbCrLf)
				sb.AppendFormat("Table({0}).Rows.Count() = {1}{2}", nTblCnt, dt.Rows.Count, vbCrLf)
				sb.AppendFormat("Table({0}).Columns.Count() = {1}{2}", nTblCnt, dt.Columns.Count, vbCrLf)
				sb.Append(vbCrLf)
				For Each dc In dt.Columns
					sb.AppendFormat("  Column: {1}, DataType: {2}{0}", vbCrLf, dc.ColumnName, dc.DataType.ToString)
				Next
			Next
		End If
		sb.AppendFormat("-------------------------------------------------------------{0}", vbCrLf)
		' The relative name resolves against the current directory, and each call appends.
		WriteFile("DATASET_DEBUG.TXT", True, True, sb.ToString)
	End Function

	Public Shared Function FormatPhone(ByVal Phone As String) As String
		'Take a string of 7 or 10 numbers and return the formatting phone.
		'If the phone is a different length, return the original phone
		Select Case Phone.Length
			Case 7
				' "5551234" gives "555-1234", and "5551234567" gives "555-123-4567". Digits are
				' not checked.
				Return Phone.Substring(0, 3) & "-" & Phone.Substring(3)
			Case 10
				Return Phone.Substring(0, 3) & "-" & Phone.Substring(3, 3) & "-" & Phone.Substring(6)
			Case Else
				Return Phone
		End Select
	End Function
	Public Shared Function UnformatPhone(ByVal Phone As String) As String
		' Only dashes are removed, so spaces inside the number and parentheses stay.
		Return Phone.Trim.Replace("-", "")
	End Function
	Public Shared Function VerifyFieldNumeric(ByVal szText As String) As Boolean
		Dim ch As Char
		If szText.Length = 0 Then
			Return False
		End If
		' Char.IsNumber accepts other Unicode digits, so Int32.Parse is the second gate. It also
		' rejects values over Int32.MaxValue, such as "3000000000". Signs always fail.
		For Each ch In szText
			If Not (Char.IsNumber(ch)) Then
				Return False
			End If
		Next
		Dim nColVal As Integer
		Try
			nColVal = Int32.Parse(szText)
		Catch ex As Exception
			Return False
		End Try
		Return True
	End Function

	Public Shared Function GetRoundedRectRegion(ByVal BaseRect As System.Drawing.RectangleF, ByVal Radius As Single) As System.Drawing.Region
		'Return a rounded rectangle region. If Radius <=0, then return a rectangle
		If Radius <= 0 Then Return New System.Drawing.Region(BaseRect)
		' Example: a 100x40 rectangle with radius 20 or more would have overlapping corner arcs.
		If Radius >= Math.Min(BaseRect.Width, BaseRect.Height) / 2 Then
			'If the radius is >= 1/2 the minimum side length, create a capsule region
			Return GetCapsuleRegion(BaseRect)
		End If
		Dim nRadius2 As Single = Radius + Radius
		' The arc box is a 2*Radius square moved from corner to corner. Example: a 100x40
		' rectangle with radius 10 uses 20x20 boxes at x=0 and x=80. The arcs run 180, 270, 0, 90
		' so they join into one outline.
		Dim rarc As New System.Drawing.RectangleF(BaseRect.Location, New System.Drawing.SizeF(nRadius2, nRadius2))
		Dim gp As New System.Drawing.Drawing2D.GraphicsPath
		With gp
			.AddArc(rarc, 180, 90)
			' top-right corner. Move to the right edge
			rarc.X = BaseRect.Right - nRadius2
			.AddArc(rarc, 270, 90)
			'bottom-right corner. move down
			rarc.Y = BaseRect.Bottom - nRadius2
			.AddArc(rarc, 0, 90)
			' Bottom-left corner. Move to the left edge
			rarc.X = BaseRect.Left
			.AddArc(rarc, 90, 90)
			' Close it
			.CloseFigure()
		End With
		'Return a RoundedRectangle
		Return New System.Drawing.Region(gp)
	End Function


	Public Shared Function GetCapsuleRegion(ByVal BaseRect As System.Drawing.RectangleF) As System.Drawing.Region
		Dim rarc As System.Drawing.RectangleF
		Dim gp As New System.Drawing.Drawing2D.GraphicsPath
		With gp
			Try
				' The diameter is the shorter side. A square gives a circle. Any exception falls
				' back to an ellipse, and Finally closes the figure in every case.
				If BaseRect.Width > BaseRect.Height Then
					Dim dia As Single = BaseRect.Height
					rarc = New System.Drawing.RectangleF(BaseRect.Location(), New System.Drawing.SizeF(dia, dia))
					' left side
					.AddArc(rarc, 90, 180)
					' right side
					rarc.X = BaseRect.Right - dia
					.AddArc(rarc, 270, 180)
				ElseIf BaseRect.Height > BaseRect.Width Then
					Dim dia As Single = BaseRect.Width
					rarc = New System.Drawing.RectangleF(BaseRect.Location(), New System.Drawing.SizeF(dia, dia))
					' top side
					.AddArc(rarc, 180, 180)
					' bottom size
					rarc.Y = BaseRect.Bottom - dia
					.AddArc(rarc, 0, 180)
				Else
					.AddEllipse(BaseRect)
				End If
			Catch ex As Exception
				.AddEllipse(BaseRect)
			Finally
				.CloseFigure()
			End Try
		End With
		' Return a capsule region

		Return New System.Drawing.Region(gp)

	End Function

	Public Shared Function Base64Encode(ByVal szText As String) As String
		' ASCII turns characters above 127 into "?" before encoding, so such text does not
		' round-trip.
		Dim E As System.Text.Encoding = System.Text.Encoding.ASCII
		Dim bytToEncode As Byte() = E.GetBytes(szText)
		Return Convert.ToBase64String(bytToEncode)
	End Function

	Public Shared Function Base64Decode(ByVal szText As String) As String
		Dim E As System.Text.Encoding = System.Text.Encoding.ASCII
		' Invalid Base64 throws FormatException here.
		Dim bytDecoded As Byte() = Convert.FromBase64String(szText)
		Return E.GetString(bytDecoded)
	End Function

	''' <summary>
	''' The file name must be "server port account OFFLINE.dat", separated by single spaces, with at
	''' least one backslash (or slash) in the path. Example: "C:\x\host 8080 acct OFFLINE.dat" gives
	''' "host:8080" and "acct". On False, the ByRef outputs are left untouched.
	''' </summary>
	Public Shared Function ValidateOfflineFilename(ByVal szPath As String, ByRef szServerSpec As String, ByRef szAccount As String) As Boolean
		Dim parts() As String = szPath.Split(New Char() {"\"c, "/"c})
		If parts.Length <= 1 Then
			Return False
		End If
		Dim szfield As String = parts(parts.Length - 1)
		Dim p() As String = szfield.Split(New Char() {" "c})
		If p.Length <> 4 Then
			Return False
		End If
		If p(0).Length = 0 Then
			Return False
		End If
		If Not (VerifyFieldNumeric(p(1))) Then
			Return False
		End If
		If p(2).Length = 0 Then
			Return False
		End If
		If StrComp(p(3), "OFFLINE.dat") <> 0 Then
			Return False
		End If
		If StrComp(p(1), "80") = 0 Then
			'If it is HTTP, just specify the server
			szServerSpec = p(0)
		Else
			'A non-http port is specified
			szServerSpec = String.Format("{0}:{1}", p(0), p(1))
		End If
		szAccount = p(2)
		Return True
	End Function

	Public Shared Function IsValidAccountName(ByVal szAccount As String) As Boolean
		'Validate that if the account contains all valid characters (ie IsLetterOrNumber or _ or -)
		Dim ch As Char
		Dim IsLetterOrDigit As Boolean
		Dim IsChar As Boolean
		Dim IsDash As Boolean
		If szAccount.Length = 0 Then
			Return False
		End If
		Dim bHasLetterOrDigit As Boolean = False
		For Each ch In szAccount
			IsLetterOrDigit = Char.IsLetterOrDigit(ch)
			If IsLetterOrDigit Then
				bHasLetterOrDigit = True
			End If
			IsChar = (ch = "_"c)
			IsDash = (ch = "-"c)
			If Not (IsLetterOrDigit) And Not (IsChar) And Not (IsDash) Then
				Return False
			End If
		Next
		' An account made only of "_" and "-" is rejected.
		If Not (bHasLetterOrDigit) Then
			Return False
		End If
		Return True
	End Function

	Public Shared Sub ListView_SORT(ByRef LV As ListView, ByRef LVCS As ListViewColumnSorter, ByVal bDoBeginEndUpdate As Boolean)
		If bDoBeginEndUpdate Then
			LV.BeginUpdate()
		End If
		'Set the ListViewItemSorter property to a new ListViewItemComparer
		'object. Setting this property immediately sorts the 
		'ListView using the ListViewItemComparer object.
		LV.ListViewItemSorter = LVCS
		LV.Sort()
		LV.ListViewItemSorter = Nothing 'Need to clear this else the display is mangled when sorting by another column
		If bDoBeginEndUpdate Then
			LV.EndUpdate()
		End If
	End Sub

	Public Shared Function GetMimeType(ByVal szFileExtension As String) As String
		'Return a built in .NET Framework 2.0 value (I'm using)
		Dim szRES As String = String.Empty
		' One leading dot is removed and matching ignores case. Unknown extensions return "",
		' never Nothing.
		If szFileExtension.StartsWith(".") Then
			szFileExtension = szFileExtension.Substring(1)
		End If
		Select Case szFileExtension.ToLower
			Case "doc"
				szRES = "application/msword"
			Case "rtf"
				szRES = "application/rtf"
			Case "zip"
				szRES = "application/zip"
			Case "pdf"
				szRES = "application/pdf"
			Case "jpg", "jpeg"
				szRES = "image/jpeg"
			Case "gif"
				szRES = "image/gif"
			Case "bmp"
				szRES = "image/bmp"
			Case "tiff"
				szRES = "image/tiff"
			Case "png"
				szRES = "image/png"
			Case "mail"
				szRES = "message/RFC822"
			Case "txt"
				szRES = "text/plain"
			Case "htm", "html"
				szRES = "text/html"
			Case "xml", "wsdl"
				szRES = "text/xml"
			Case "mpg", "mpeg"
				szRES = "video/mpeg"
			Case "mov"
				szRES = "video/quicktime"
			Case "wmv"
				szRES = "video/x-msvideo"
			Case "avi"
				szRES = "video/avi"
			Case "mid"
				szRES = "audio/midi"
			Case "wav"
				szRES = "audio/wav"
			Case "mp3"
				szRES = "audio/mpeg"
			Case "exe"
				szRES = "application/octet-stream"
			Case "dll"
				szRES = "application/x-msdownload"
				'ClickOnce defines
			Case "application"
				szRES = "application/x-ms-application"
			Case "manifest"
				szRES = "application/x-ms-manifest"
			Case "deploy"
				szRES = "application/octet-stream"
			Case "hta"
				szRES = "application/hta"
			Case Else
				szRES = ""
		End Select

		Return szRES
	End Function
	'Routine ot crack up a line from the tickets system into little 'unit files' 
	Public Shared Function LineCracker(ByRef line As PolyMap.MapLine, Optional ByVal MaxMileLength As Double = 0.056818181818181816) As PolyMap.MapLine
		'By Default the max line segment length is 300 feet
		Dim lsall As New Stack
		For Each ls As PolyMap.MapLineSegment In line.Parts.ToLineSegments(False)
			lsall.Push(ls)
		Next
		Dim lineRes As New PolyMap.MapLine
		lineRes.Name = line.Name
		While lsall.Count > 0
			Dim ls As PolyMap.MapLineSegment = lsall.Pop
			While ls.LengthInMiles() > MaxMileLength
				Dim newls As New PolyMap.MapLineSegment
				newls.Point1 = ls.Point1
				newls.Point2 = ls.MidPoint()
				' The first half goes back on the stack and is checked again later. The loop keeps
				' the half nearest Point2, so that piece is added first.
				lsall.Push(newls)
				ls = New PolyMap.MapLineSegment(ls.MidPoint(), ls.Point2, "")
			End While
			lineRes.Parts.Add(ls.ToLine().ToMapPoints())
		End While
		Return lineRes
	End Function
	Public Shared Function RemovePolygonFromTicket(ByVal szTicket As String, Optional ByVal szReplacedByText As String = "<(lat,long) points not displayed>") As String
		Dim polypos As Int32
		Dim szSearchString As String = vbCrLf & "Polygon : "
		polypos = szTicket.IndexOf(szSearchString)
		' The text is also returned unchanged when the marker is at index 0. The marker must end
		' at a blank line. Everything up to it is replaced, and the blank line is kept.
		If polypos <= 0 Then
			Return szTicket
		End If
		Dim TicketEnd As Int32 = szTicket.IndexOf(vbCrLf & vbCrLf, polypos)
		If TicketEnd <= polypos Then
			Return szTicket
		End If
		Return szTicket.Substring(0, polypos + szSearchString.Length) & szReplacedByText & szTicket.Substring(TicketEnd)
	End Function

	Public Shared Function TimeSlotString_Validate(ByVal szTimeSlotString As String, ByRef szTimeSlotStringNormalized As String, ByRef szErrorInfo As String) As Boolean
		' Spaces are removed and the text lowercased, so "8am - 12pm, 1pm-5pm" becomes
		' "8am-12pm,1pm-5pm". A trailing or doubled comma leaves an empty range, which fails the
		' dash check.
		Dim z As String = szTimeSlotString.Trim.ToLower.Replace(" ", "")
		If z.Length = 0 Then
			szErrorInfo = "Nothing specified"
			Return False
		End If

		Dim rangelist() As String = z.Split(",".ToCharArray)
		If rangelist.Length = 0 Then
			szErrorInfo = "Nothing specified"
			Return False
		End If
		Dim r As String
		Dim parts() As String
		Dim time1, time2 As DateTime
		For Each r In rangelist
			parts = r.Split("-".ToCharArray)
			If parts.Length <> 2 Then
				szErrorInfo = String.Format("Invalid Time Slot Range specification: {0}", r)
				Return False
			End If
			Try
				' Today's date is prepended so DateTime.Parse reads each side as a time, in the
				' current culture. The parsed values are only checked, not kept.
				time1 = DateTime.Parse(String.Format("{0} {1}", Now.ToShortDateString, parts(0)))
				time2 = DateTime.Parse(String.Format("{0} {1}", Now.ToShortDateString, parts(1)))
			Catch ex As Exception
				szErrorInfo = String.Format("Invalid Time Range Specification: {0}", r)
				Return False
			End Try
		Next
		' The output is set only when every range parses.
		szTimeSlotStringNormalized = z
		Return True
	End Function

	''' <summary>
	''' Bytes 32 to 125 are written as characters. "&lt;", "&gt;", 126 and all other bytes become
	''' "&lt;HH&gt;" in hex, so the text can be read back by HybridToByteArray. Example: {65, 60,
	''' 10} gives "A&lt;3C&gt;&lt;0A&gt;".
	''' </summary>
	Private Function ToHybridString(ByRef data As Byte()) As String
		If data.Length = 0 Then
			Return ""
		End If
		Dim ch As Byte
		Dim sb As New System.Text.StringBuilder
		For Each ch In data
			If ch = 60 Then '<
				sb.Append("<3C>")
			ElseIf ch = 62 Then '>
				sb.Append("<3E>")
			ElseIf ch >= 32 And ch < 126 Then
				sb.Append(Chr(ch))
			Else
				sb.Append("<" & Hex(ch).PadLeft(2, "0"c) & ">")
			End If
		Next
		Return sb.ToString
	End Function

	''' <summary>
	''' Text between "&lt;" and "&gt;" is read as hex. Empty input returns Nothing, not an empty
	''' array.
	''' </summary>
	Private Function HybridToByteArray(ByVal data As String) As Byte()
		If data.Length = 0 Then
			Return Nothing
		End If
		Dim i As Int32 = 0
		Dim sb As New System.Text.StringBuilder
		Dim ascii As String
		Dim sbHex As System.Text.StringBuilder
		Do While True
			If data.Substring(i, 1) = "<" Then
				'this is a hex number...
				sbHex = New System.Text.StringBuilder
				i += 1
				Do While data.Substring(i, 1) <> ">"
					sbHex.Append(data.Substring(i, 1))
					i += 1
				Loop
				sb.Append(Chr(Val("&H" & sbHex.ToString)))
			Else
				sb.Append(data.Substring(i, 1))
			End If
			i += 1
			If i > data.Length - 1 Then
				Exit Do
			End If
		Loop
		Dim arr(sb.Length - 1) As Byte
		ascii = sb.ToString
		Dim k As Int32
		For k = 0 To ascii.Length - 1
			arr(k) = Asc(ascii.Substring(k, 1))
		Next
		Return arr
	End Function

	''' <summary>
	''' Widths under 10 return Nothing. CrLf is turned into CR so each break counts as one
	''' character. At the end, every break, including ones already in the text, becomes CrLf plus
	''' szInterlinePrefix. Tabs count as 4.
	''' </summary>
	Public Shared Function WordWrap(ByVal nWidth As Integer, ByVal szText As String, Optional ByVal szInterlinePrefix As String = "") As String
		'If nWidth < 10 then just return a null to avoid having to deal with large loops and extra overhead
		If nWidth < 10 Then
			Return Nothing
		End If
	
		Dim iInsertPoint, iCurrentLine, iLastNewLine, iLastSpace, nIndex As Integer
		Dim bSpace, bCR As Boolean
		Dim chCR As Char = vbCr(0)

		Dim strResult As New System.Text.StringBuilder(szText.Length)
		strResult.Append(szText)

		' Make all the line breaks the same...
		strResult.Replace(vbCrLf, vbCr)

		' Convert tabs to 4 spaces to make the char counting easier.
		strResult.Replace(vbTab, "    ")

		iInsertPoint = 0
		iLastNewLine = 0
		iLastSpace = 0

		nIndex = 0
		Do While nIndex < strResult.Length

			bSpace = Char.IsWhiteSpace(strResult.Chars(nIndex))
			bCR = (strResult.Chars(nIndex) = chCR)

			If iInsertPoint < nWidth Then

				If bSpace Then
					iLastSpace = nIndex
				End If

				If bCR Then
					iLastNewLine = nIndex
					iInsertPoint = 0
				Else
					iInsertPoint += 1
				End If
			Else
				If bCR Then
					iLastSpace = nIndex
					iLastNewLine = nIndex
					iInsertPoint = 0
				Else

					' No space since the last break, so a break is inserted here, splitting the
					' word.
					If iLastSpace = iLastNewLine Then
						' There are no spaces on this line. We have to split within a word.
						' Put it at the start, so that we break only the word being typed.
						strResult.Insert(nIndex, vbCr)
						iLastSpace = nIndex
						iLastNewLine = nIndex
						iInsertPoint = 0
					Else
						' Replace the last space with a line break
						strResult.Chars(iLastSpace) = chCR
						iLastNewLine = iLastSpace
						iInsertPoint = nIndex - iLastNewLine
					End If
				End If
			End If

			nIndex += 1
		Loop

		'Patch up any line breaking chars
		strResult.Replace(vbCr, vbCrLf & szInterlinePrefix)

		Return strResult.ToString

	End Function


End Class

Public Class CRC32
	Public m_CRC32 As Int32
	''' <summary>
	''' The table is built once, by the first instance, and shared by all instances afterwards. The
	''' array has 257 entries, and index 256 is never written.
	''' </summary>
	Public Shared m_Table(256) As Int32
	Public Shared m_bInitialized As Boolean = False
	Public Sub New(Optional ByVal nInitialValue As Int32 = -1)
		m_CRC32 = nInitialValue
		If Not (m_bInitialized) Then
			Dim crc As Int32
			Dim i, j As Int32
			For i = 0 To 255
				crc = i
				For j = 0 To 7
					If (crc And 1) Then
						' The And with Int32.MaxValue clears the sign bit that >> copies in,
						' making this a logical shift. In VB, And binds tighter than Xor, so the
						' Xor applies to the shifted value.
						crc = (crc >> 1) And Int32.MaxValue Xor -306674912
					Else
						crc = (crc >> 1) And Int32.MaxValue
					End If
				Next
				m_Table(i) = crc
			Next
			m_bInitialized = True
		End If
		m_CRC32 = nInitialValue
	End Sub

	Public Sub Update(ByVal theByte As Byte)
		Dim i As Int32 = (m_CRC32 Xor theByte) And 255
		' The And with 16777215 keeps only the low 24 bits after the 8-bit shift, again undoing
		' the sign fill.
		m_CRC32 = (m_Table(i) Xor ((m_CRC32 >> 8) And 16777215))
	End Sub

	''' <summary>
	''' An nCount of -1 means the whole buffer, otherwise only the first nCount bytes. Repeated
	''' calls continue the same running value, so data can be fed in pieces.
	''' </summary>
	Public Sub Update(ByVal BUFF() As Byte, Optional ByVal nCount As Int32 = -1)
		Dim i As Int32
		Dim nDoCount As Int32 = nCount
		If nDoCount = -1 Then
			nDoCount = BUFF.Length
		End If
		For i = 0 To nDoCount - 1
			Dim nTableIndex As Int32 = (m_CRC32 Xor BUFF(i)) And 255
			m_CRC32 = (m_Table(nTableIndex) Xor ((m_CRC32 >> 8) And 16777215))
		Next
	End Sub

	Public Function Value() As Int32
		' Return out the CRC
		Return m_CRC32
	End Function

	Public Shared Function CalcCRC32(ByVal BUFF() As Byte, ByVal nCount As Int32) As Int32
		Dim objCRC As New CRC32(-1)
		objCRC.Update(BUFF, nCount)
		Return objCRC.Value
	End Function

	Public Shared Function CalcCRC32(ByVal BUFF() As Byte) As Int32
		Dim objCRC As New CRC32(-1)
		objCRC.Update(BUFF, -1)
		Return objCRC.Value
	End Function

End Class
