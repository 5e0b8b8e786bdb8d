Option Strict On

Imports System.Threading.Thread
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Environment
Imports Microsoft.Win32
Imports System.Data.Sql
Imports System.Management
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Net.Mail
Imports System.Web

Partial Public Class WebTMSUI4
  Inherits System.Windows.Forms.Form

#Region " UPDATE_OverviewGraph() "
  Public Sub UPDATE_OverviewGraph_OLD()
    '
    ' This Subroutine Re-Draws the System Overview Graph
    '

    ' Ignore ALL Requests IF the Application is MINIMIZED
    If Me.WindowState = FormWindowState.Minimized Then
      Return
    End If


    Dim dtNow As DateTime = Now()
    Dim g As Graphics = PictureBoxSystemOverview.CreateGraphics()
    Dim bReCreateImage As Boolean = False
    Dim nWidth, nHeight As Single
    Dim nX As Integer
    Dim nY, nY2 As Single

    bReCreateImage = False
    nWidth = PictureBoxSystemOverview.Width
    nHeight = PictureBoxSystemOverview.Height

    '<--- Begin Section which attepts to Make the Bitmap
    '     be the SAME SIZE as the PictureBox it was Created For
    '

    ' Adjust according to Border Style
    Select Case PictureBoxSystemOverview.BorderStyle
      Case BorderStyle.FixedSingle
        nWidth -= 2
        nHeight -= 2
      Case BorderStyle.Fixed3D
        nWidth -= 4
        nHeight -= 4
    End Select


    If nWidth < 32 Then Exit Sub
    If nHeight < 16 Then Exit Sub

    If m_GraphImage Is Nothing Then
      ' First Time Thru, so go ahead and do it
      bReCreateImage = True
    Else
      ' Previously Defined, Make Sure Size Hasn't Changed
      If Not ((m_GraphImage.Width = nWidth) And (m_GraphImage.Height = nHeight)) Then
        ' Size Is Different -
        ' Clear Image from the UI Element that Contains it
        PictureBoxSystemOverview.Image = Nothing
        ' Release Resources from the Old Image
        m_GraphImage.Dispose()
        m_GraphImage = Nothing
        bReCreateImage = True
      End If
    End If

    If bReCreateImage Then
      m_GraphImage = New Bitmap(CInt(nWidth), CInt(nHeight), g)
      '
      ' Enable the Image
      PictureBoxSystemOverview.Image = m_GraphImage
    End If

    ' Free Resources
    g.Dispose()

    ' Get Graphic interface for handling the Image
    g = Graphics.FromImage(m_GraphImage)

    '
    ' Begin with a Black Background
    '
    g.FillRectangle(Brushes.Black, g.ClipBounds)


    '
    ' Calculate time of the Last Refresh,
    '  so that we may Shade the Remainder of "Today"
    '
    Dim nNowMins, nThenMins As Integer

    nNowMins = (dtNow.Hour * 60) + dtNow.Minute
    nThenMins = (m_timeLastRefresh.Hour * 60) + m_timeLastRefresh.Minute


    Dim nX1, nX2 As Single
    '
    ' Determine the co-ordinates for the Rectangle
    ' .. that shows the time of day as
    ' .. already occurred
    '
    If nNowMins > nThenMins Then
      nX1 = CSng(nWidth / 1440.0) * nThenMins
      nX2 = CSng(nWidth / 1440.0) * nNowMins

      '
      ' Draw in the Gray Shade of Time Since Last Screen Refresh
      '
      g.FillRectangle(Brushes.DimGray, nX1, 0, nX2 - nX1, nHeight)
    End If


    ' Make Sure FONT is Defined
    If (m_GraphFont Is Nothing) Then
      m_GraphFont = New Font(System.Drawing.FontFamily.GenericSansSerif, 8, FontStyle.Regular, GraphicsUnit.Point)
      m_GraphFontHeight = (g.MeasureString("TEXT", m_GraphFont).Height)
    End If

    '
    ' -- Let's do the TEXT First
    '

    ' Create the Horz Rect
    Dim rect As New RectangleF(0, 0, nWidth, CSng(m_GraphFontHeight + 4.0))
    Dim hrect As RectangleF = rect
    '
    '  Draw Dark Blue Horizontal Bar
    '
    g.FillRectangle(Brushes.Navy, hrect)


    ' Make the 4 PENS for the 4 Different Types of Shading
    Dim pXYLine As New Pen(Color.Yellow)
    Dim pXYArea As New Pen(Color.YellowGreen)
    Dim pXZLine As New Pen(Color.LightGreen)
    Dim pXZArea As New Pen(Color.Green)
    Dim pts As New Pen(Color.White)
    Dim ptsDash As New Pen(Color.White)
    Dim nSubWidth As Single
    Dim i As Integer

    ' Create the Pen Dash Style
    ptsDash.DashStyle = Drawing.Drawing2D.DashStyle.Dash

    ' Draw the Labels
    nSubWidth = nWidth / (m_GraphLabels.Length)
    ' Labels are evenly spaced across the width; 4 labels on 400 pixels start 100 pixels apart.
    ' m_GraphLabels must be set and non-empty before this runs.
    For nX = 0 To UBound(m_GraphLabels)
      g.DrawString(m_GraphLabels(nX), m_GraphFont, Brushes.White, nX * nSubWidth, 2)
    Next

    '--- DRAW 24 VERTICAL LINES<--- For EACH HOUR OF the DAY
    For i = 0 To 23
      nX1 = CSng(nWidth / 1440.0) * (i * 60)
      nX2 = nX1
      nY2 = nHeight
      ' This equals m_GraphFontHeight + 4, the bottom of the title bar, so hour lines run from the
      ' bottom up to the bar. Hours 0, 3, 6 and so on through 21 use the lighter pen.
      nY = nHeight - (nHeight - m_GraphFontHeight - 4)
      If (i Mod 3) = 0 Then
        g.DrawLine(pXZLine, nX1, nY2, nX2, nY)
      Else
        g.DrawLine(pXZArea, nX1, nY2, nX2, nY)
      End If
    Next



    '-----------------------------------------------
    '  CALCULATE VALUES FOR GRAPHS
    '-----------------------------------------------
    Dim nMessageArray(1440) As Integer
    Dim nMessageCount As Integer = 0
    Dim nEODCount As Integer = 0

    Dim nTKTCount As Integer = 0
    Dim nAllCount As Integer = 0
    Dim nLargestCount As Integer = 0

    Dim tblData As DataTable = Nothing
    Dim drData As DataRow = Nothing

    For i = 0 To 1439
      nMessageArray(i) = 0
    Next

    '   LOAD RECORDS FOR THE GRAPHS
    ' .............................................

    If m_AppData.m_DS_TicketData.Tables.Count >= 5 Then
      tblData = m_AppData.m_DS_TicketData.Tables(4)
      ' Loop thru Each Record
      For Each drData In tblData.Rows
        With drData
          i = CInt(CType(.Item("received"), DateTime).Hour * 60 + CType(.Item("received"), DateTime).Minute)
          nMessageArray(i) += 1
          If nMessageArray(i) > nLargestCount Then
            nLargestCount = nMessageArray(i)
          End If

          '---- COUNT TYPES OF ALL MESSAGES
          nAllCount += 1

          Select Case CStr(.Item("type"))
            Case "TKT", "TKTDUPE"
              nTKTCount += 1
            Case "MSG"
              nMessageCount += 1
            Case "EOD"
              nEODCount += 1
          End Select
        End With
      Next
    End If

    Label_OVERVIEW_Received.Text = String.Format("Total E-Mail Received Today: {0}    Messages: {1}    EOD: {2}    Tickets: {3}", _
                                        nAllCount, nMessageCount, nEODCount, nTKTCount)


    '-------------------------------------------
    '  RESPONSES BY TYPE GRAPH
    '
    Dim nScale As Integer    'Micro Axis Scale
    Dim nLogScale As Integer
    Dim nLogArea As Single
    Dim pArea As Pen

    pArea = New Pen(Color.FromArgb(224, 255, 255, 0))

    '---- HORIZ LOG SCALE
    '
    ' Add 2 for a start of "0" on the LOG Rect
    '
    nLogScale = nLargestCount + 2
    nLogArea = CSng(nHeight - m_GraphFontHeight - 4)
    nScale = 1
    If nLargestCount > 10 Then
      ' This keeps roughly ten grid lines. A maximum of 45 gives step 5, so lines fall at 1, 6, 11
      ' and so on through 41. A count of 1 sits at log 0, on the bottom edge.
      nScale = (nLargestCount \ 10) + 1
    End If
    ' Draw 10 Lines for the Log Horizontal Axis
    Dim nLogVal As Double
    Dim ptLeft, ptRight As Single
    For i = 1 To nLargestCount Step nScale
      nLogVal = Math.Log(i, nLogScale)
      ptLeft = nHeight - CSng(nLogArea * nLogVal)
      ptRight = ptLeft
      g.DrawLine(pXZArea, 0, ptLeft, nWidth, ptRight)
    Next

    '
    ' NOTE: Assign Min Scale of 1
    '
    Dim nMinScale As Integer = 1
    ' With a maximum of 1, the base is 3 and log(1 + 2, 3) = 1, so the single bar fills the full
    ' height.
    If nLargestCount = 1 Then
      nMinScale = 2
    End If
    ' ---- LOG-BASED GRAPH BARS RESPONSES
    Dim nYTop As Single
    For i = 0 To 1439
      If nMessageArray(i) > 0 Then
        ' Calculate the Percentage along the LOG scale
        nLogVal = Math.Log(nMessageArray(i) + nMinScale, nLogScale)
        nX1 = CSng(nWidth / 1440.0) * i
        nY2 = nHeight
        ' Calculate the Actual Y Pixel from the Log
        nYTop = nY2 - CSng(nLogArea * nLogVal)
        '
        ' Draw the Line Representing Responses Received This Time of Day
        '
        g.DrawLine(pArea, nX1, nY2, nX1, nYTop)
      End If
    Next


    pArea.Dispose()
    pArea = Nothing

    ' This strip is drawn after the bars and covers their lowest 8 pixels.
    g.FillRectangle(Brushes.Navy, 0, nHeight - 8, nWidth, 8)
    ' Draw a MARKER of "Current Time" across the Boxes
    ' .. And, Add the Tiny Triangle to the Bottom
    nNowMins = (dtNow.Hour * 60) + dtNow.Minute
    nX1 = CSng(nWidth / 1440.0) * nNowMins
    nX2 = nX1
    nY2 = CSng(nHeight)
    nY = CSng(nHeight - (nHeight - m_GraphFontHeight - 4))
    g.DrawLine(ptsDash, nX1, nY2, nX2, nY)
    g.DrawLine(pts, nX1 - 4, nY, nX1 + 4, nY)
    g.DrawLine(pts, nX1 - 4, nY, nX1, nY + 4)
    g.DrawLine(pts, nX1 + 4, nY, nX1, nY + 4)
    g.DrawLine(pts, nX1 - 4, nY2 - 1, nX1 + 4, nY2 - 1)
    g.DrawLine(pts, nX1 - 4, nY2 - 1, nX1, nY2 - 5)
    g.DrawLine(pts, nX1 + 4, nY2 - 1, nX1, nY2 - 5)

    ' ------ FREE RESOURCES

    pXYLine.Dispose()
    pXYArea.Dispose()
    pXZLine.Dispose()
    pXZArea.Dispose()
    pts.Dispose()
    ptsDash.Dispose()

    g.Dispose()

    PictureBoxSystemOverview.Refresh()
    m_GraphLastUpdate = Now
  End Sub
#End Region


#Region "New SYSTEM OVERVIEW GRAPH"
  '2009.08.09
  Public Sub UPDATE_OverviewGraph()
    '
    ' ACTIONS: Redraws the Overview Graph, with a REFRESH
    '          line at the Last Refresh Time
    '

    ' Ignore ALL Requests IF the Application is MINIMIZED
    If Me.WindowState = FormWindowState.Minimized Then
      Return
    End If


    Dim dtNow As DateTime = Now()
    Dim g As Graphics = PictureBoxSystemOverview.CreateGraphics()
    Dim bReCreateImage As Boolean = False
    Dim nWidth, nHeight As Integer
    Dim i As Integer

    bReCreateImage = False
    nWidth = PictureBoxSystemOverview.Width
    nHeight = PictureBoxSystemOverview.Height

    '<--- Begin Section which attepts to Make the Bitmap
    '     be the SAME SIZE as the PictureBox it was Created For
    '

    ' Adjust according to Border Style
    Select Case PictureBoxSystemOverview.BorderStyle
      ' This removes the border, 1 pixel per side for FixedSingle and 2 for Fixed3D. A 300x120
      ' Fixed3D box gives a 296x116 bitmap.
      Case BorderStyle.FixedSingle
        nWidth -= 2
        nHeight -= 2
      Case BorderStyle.Fixed3D
        nWidth -= 4
        nHeight -= 4
    End Select


    ' Below 32x16 the method returns without drawing, and the previous image stays in the
    ' PictureBox.
    If nWidth < 32 Then Exit Sub
    If nHeight < 16 Then Exit Sub

    ' The bitmap is rebuilt only when the size changes. The old image is detached from the
    ' PictureBox before it is disposed, so the control never paints a disposed image.
    If m_GraphImage Is Nothing Then
      ' First Time Thru, so go ahead and do it
      bReCreateImage = True
    Else
      ' Previously Defined, Make Sure Size Hasn't Changed
      If Not ((m_GraphImage.Width = nWidth) And (m_GraphImage.Height = nHeight)) Then
        ' Size Is Different -
        ' Clear Image from the UI Element that Contains it
        PictureBoxSystemOverview.Image = Nothing
        ' Release Resources from the Old Image
        m_GraphImage.Dispose()
        m_GraphImage = Nothing
        bReCreateImage = True
      End If
    End If

    If bReCreateImage Then
      ' This overload takes its resolution from the control's Graphics, so g has to be created
      ' before this call and disposed only afterwards.
      m_GraphImage = New Bitmap(nWidth, nHeight, g)
      '
      ' Enable the Image
      PictureBoxSystemOverview.Image = m_GraphImage
    End If

    ' Free Resources
    g.Dispose()

    ' Get Graphic interface for handling the Image
    g = Graphics.FromImage(m_GraphImage)


    '
    ' Calculate time of the Last Refresh,
    '  so that we may Shade the Remainder of "Today"
    '
    Dim nNowMins, nThenMins As Integer

    nNowMins = (dtNow.Hour * 60) + dtNow.Minute
    nThenMins = (m_timeLastRefresh.Hour * 60) + m_timeLastRefresh.Minute

    '
    ' Begin with a Transparent Background
    '
    g.Clear(Color.Transparent)


    Dim nX1, nX2 As Single

    '
    ' Determine the co-ordinates for the Rectangle
    ' .. that shows the time of day as
    ' .. already occurred
    '
    If nNowMins > nThenMins Then
      ' At 1440 minutes per day, a 720 pixel width gives 0.5 pixels per minute, so 08:00 (480
      ' minutes) sits at x = 240. No shade is drawn when the last refresh has an equal or later
      ' clock time, even on an earlier day.
      nX1 = (nWidth / 1440.0F) * nThenMins
      nX2 = (nWidth / 1440.0F) * nNowMins

      '
      ' Draw in the Gray Shade of Time Since Last Screen Refresh
      '
      g.FillRectangle(Brushes.DimGray, nX1, 0, nX2 - nX1, nHeight)
    End If

    ' Make Sure FONT is Defined
    If (m_GraphFont Is Nothing) Then
      ' The font and its height are created once and kept. Setting m_GraphFont to Nothing is the
      ' only way to re-measure.
      m_GraphFont = New Font("Courier New", 8, FontStyle.Regular)
      m_GraphFontHeight = (g.MeasureString("W", m_GraphFont).Height)
    End If


    Dim rect As New Rectangle(0, 0, nWidth, nHeight)
    rect.X += 5
    rect.Width -= 5

    ' Let's MEASURE the STRING That Will be WRITTEN Here
    Dim dtSTRING As DateTime = Now()
    Dim strSTRING As String = dtSTRING.ToString("ddd, MMM dd yyyy hh:mm:ss tt")
    Dim szSizeOfString As SizeF = g.MeasureString(strSTRING, m_GraphFont)

    ' This Rectangle Business was to get the "Small Gray Box" to 
    '  appear on the Bottom!
    Dim RECTX As Rectangle
    Dim gp As System.Drawing.Drawing2D.GraphicsPath = Nothing
    Dim br As SolidBrush = Nothing
    gp = GetRoundRectGraphicsPath(rect.Left, rect.Top, rect.Width - 1, rect.Height - 1, 16)
    g.SmoothingMode = SmoothingMode.AntiAlias
    br = New SolidBrush(Color.FromArgb(41, 57, 85))
    g.FillPath(br, gp)
    br.Dispose() : br = Nothing
    gp.Dispose() : gp = Nothing
    ' The inner panel leaves room below it for the date string. With an outer height of 116 and a
    ' string height of 12, the panel is 116 - 13 - 12 = 91 pixels tall.
    RECTX = New Rectangle(rect.Left + 4, rect.Top + 6, rect.Width - 9, rect.Height - 13 - CInt(szSizeOfString.Height))

    ' Let's draw the 2nd Rect
    Dim rect2 As Rectangle = RECTX
    gp = GetRoundRectGraphicsPath(rect2.X, rect2.Y, rect2.Width - 1, rect2.Height - 1, 16)
    ' Draw it
    g.SmoothingMode = SmoothingMode.AntiAlias
    g.FillPath(Brushes.Black, gp)
    gp.Dispose() : gp = Nothing


    ' Getting ready to Say the Date
    g.DrawString(strSTRING, m_GraphFont, Brushes.White, _
                 New PointF(rect2.Left + 16, rect2.Bottom + 3))


    '-----------------------------------------------
    '  CALCULATE VALUES FOR GRAPHS
    '-----------------------------------------------
    Dim nMessageCount As Integer = 0
    Dim nEODCount As Integer = 0

    Dim nTKTCount As Integer = 0
    Dim nAllCount As Integer = 0

    Dim tblData As DataTable = Nothing
    Dim drData As DataRow = Nothing
    Dim ptAll() As Integer = Nothing
    Dim ptCur() As Integer = Nothing

    ReDim ptAll(1440)
    ReDim ptCur(1440)

    For i = 0 To 1439
      ptCur(i) = 0
      ptAll(i) = 0
    Next

    '   LOAD RECORDS FOR THE GRAPHS
    ' .............................................

    If m_AppData.m_DS_TicketData.Tables.Count >= 5 Then
      tblData = m_AppData.m_DS_TicketData.Tables(4)
      ' Loop thru Each Record
      For Each drData In tblData.Rows
        With drData
          ' Buckets use only the time of day, so two rows at the same minute on different days
          ' share one slot. Index range is 0 to 1439; 14:05 maps to 845.
          i = CInt(CType(.Item("received"), DateTime).Hour * 60 + CType(.Item("received"), DateTime).Minute)
          ptCur(i) += 1   '<-- ALL RECORDS WITHIN LAST 24 HOURS
          ptAll(i) += 1
          nAllCount += 1

          ' Types other than the four listed count toward the total only. A DBNull "type" or
          ' "received" makes the cast throw, and nothing in this method catches it.
          Select Case CStr(.Item("type"))
            Case "TKT", "TKTDUPE"
              nTKTCount += 1
            Case "MSG"
              nMessageCount += 1
            Case "EOD"
              nEODCount += 1
          End Select
        End With
      Next
    End If


    Label_OVERVIEW_Received.Text = String.Format("Total E-Mail Received Today: {0}    Messages: {1}    EOD: {2}    Tickets: {3}", _
                                nAllCount, nMessageCount, nEODCount, nTKTCount)

    ' The two plots share the inner panel in a top half and a bottom half. With rect2.Height 90,
    ' each plot is CInt(74/2) - 4 = 33 pixels tall, and the lower one starts 47 pixels below
    ' rect2.Top.
    rect = New Rectangle(rect2.Left + 10, rect2.Top + 8, _
                         rect2.Width - 20, CInt((rect2.Height - 16) / 2) - 4)

    RenderGraphPlot(g, rect, ptAll, Color.Yellow)

    rect = New Rectangle(rect2.Left + 10, rect2.Top + 2 + CInt(rect2.Height / 2), _
                         rect2.Width - 20, CInt((rect2.Height - 16) / 2) - 4)

    RenderGraphPlot(g, rect, ptCur, Color.Green)

    ' Calculate The Percentage Between 1 and 1440
    ' And, Draw a Dark Cyan Vertical Line at that %age
    ' along the X-Axis of THIS GRAPH
    Dim dblTimeOfDay As Double
    Dim dblPosnOnRect As Double
    dblTimeOfDay = TimeOfDayAsPercentage(Now()) 'Current value of 0% to 100%
    ' The fraction is scaled to the plot width, so the marker lands on the same x as the bars. For
    ' example, 0.25 on a 700 pixel span puts it 175 pixels in from the left plot edge.
    dblPosnOnRect = (rect2.Width - 20) * dblTimeOfDay
    g.DrawLine(Pens.DarkCyan, _
               New Point(rect2.Left + 10 + CInt(dblPosnOnRect), _
                         CInt(rect2.Top + 6)), _
               New Point(rect2.Left + 10 + CInt(dblPosnOnRect), _
                         CInt(rect2.Bottom - 2)))
    g.Dispose()

    PictureBoxSystemOverview.Refresh()
    m_GraphLastUpdate = Now
  End Sub


#Region " TimeOfDayAsPercentage(dtDT) "
  ''' <summary>
  ''' Returns a fraction from 0 to 1, not a percentage, measured in seconds since midnight. For
  ''' example, 06:00:00 gives 21600 / 86400 = 0.25, and 13:30:00 gives 48600 / 86400 = 0.5625.
  ''' </summary>
  Public Shared Function TimeOfDayAsPercentage(ByVal tm As DateTime) As Double
    '
    ' Given a SINGLE DATE TIME: tm
    ' ... returns the % between 1 and 1440 associated with
    '     the current time of day for tm
    ' So, if the time is 6 AM, then the percentage will be
    ' exactly 25% = (360 Minutes)/(1440 Minutes per Day)
    '

    Dim nSECS As Integer
    Dim nHourToSec As Integer = ((tm.Hour * 60) * 60)
    nSECS = nHourToSec + (tm.Minute * 60) + tm.Second
    ' To Get Around Integer Division Issue
    Dim i As Double
    ' VB "/" on two Integers yields a Double, so this keeps the fraction; "\" would always give 0
    ' before midnight.
    i = (nSECS / 86400)
    Return i

  End Function
#End Region


  ''' <summary>
  ''' Each corner is an arc in a 2*Radius square. The caller owns the returned path and must dispose
  ''' it.
  ''' </summary>
  Public Function GetRoundRectGraphicsPath(ByVal X As Single, ByVal Y As Single, ByVal Width As Single, _
                                         ByVal Height As Single, _
                                         ByVal Radius As Single) As System.Drawing.Drawing2D.GraphicsPath
    Dim gp As New System.Drawing.Drawing2D.GraphicsPath()
    gp.AddLine(X + Radius, Y, X + Width - (Radius * 2), Y)
    gp.AddArc(X + Width - (Radius * 2), Y, Radius * 2, Radius * 2, 270, 90)
    gp.AddLine(X + Width, Y + Radius, X + Width, Y + Height - (Radius * 2))
    gp.AddArc(X + Width - (Radius * 2), Y + Height - (Radius * 2), Radius * 2, Radius * 2, 0, 90)
    gp.AddLine(X + Width - (Radius * 2), Y + Height, X + Radius, Y + Height)
    gp.AddArc(X, Y + Height - (Radius * 2), Radius * 2, Radius * 2, 90, 90)
    gp.AddLine(X, Y + Height - (Radius * 2), X, Y + Radius)
    gp.AddArc(X, Y, Radius * 2, Radius * 2, 180, 90)
    gp.CloseFigure()

    ' Return the RoundRect in GraphicsPath format
    Return gp
  End Function

#Region " RenderGraphPlot(g, rect, data, color) "
'<--- RENDER DATA PLOTS
' IN -- g (graphics object)
'       rect (rectangle in graphics object)
'       ptData()
'       c (color)
'
  Private Sub RenderGraphPlot(ByVal G As Graphics, ByVal RECT As Rectangle, ByVal DATA() As Integer, ByVal c As Color)
    Dim br As SolidBrush = Nothing
    Dim pb As Pen = Nothing, pd As Pen = Nothing

    ' Any exception ends the plot without being reported; whatever was already drawn stays on the
    ' image.
    Try
      Dim dblY As Double      ' Graph Rectangle Height
      Dim nLargest As Integer
      Dim ptDATA() As Integer


      br = New SolidBrush(Color.FromArgb(12, 12, 12))
      pb = New Pen(Color.FromArgb(41, 57, 85))
      pd = New Pen(c)

      ' Fill Graph Rect in Background Color
      G.FillRectangle(br, RECT)
      ' Draw in Bottom Horz Line in Border Color
      G.DrawLine(pb, New Point(RECT.Left, RECT.Bottom + 1), _
                     New Point(RECT.Right, RECT.Bottom + 1))
      G.DrawLine(pb, New Point(RECT.Left + 2, RECT.Bottom + 2), _
                     New Point(RECT.Right - 2, RECT.Bottom + 2))

      ' Redefine the GraphRect Height as Float
      dblY = RECT.Height
      nLargest = 0

      ' Let's create the Array
      ' Combine those sets of 2  <-- This indicates the MAX # of records per 2 minute time span
      ReDim ptDATA(719)
      Dim i As Integer = 0
      For i = 0 To 719
        ' Each bucket adds minute 2*i and minute 2*i+1, so DATA must hold at least 1440 entries.
        ' Bucket 422 covers minutes 844 and 845 (14:04 and 14:05).
        ptDATA(i) = DATA((i * 2)) + DATA((i * 2) + 1)
        If ptDATA(i) > nLargest Then nLargest = ptDATA(i)
      Next

      ' When all buckets are zero, only the background and baseline are drawn, and the division
      ' below is never reached.
      If nLargest > 0 Then
        '
        ' DRAW TALL VERTICAL LINES ONLY
        '  FROM BOTTOM OF TALL RECT
        ' Move Vertically on Left to Right
        Dim nHeight As Integer
        Dim pt1, pt2 As Point
        For i = 0 To 719
          '---- Only DRAW a LINE if NOT "ZERO"
          If ptDATA(i) > 0 Then
            ' Bars are relative to the busiest bucket, which reaches 95% of the rectangle height.
            ' With nLargest 8, a bucket of 3 and a height of 40, the bar is 3/8*40*0.95 = 14.25,
            ' which rounds to 14 pixels.
            nHeight = CInt(ptDATA(i) / nLargest * RECT.Height * 0.95)
            ' A bucket of 1 against a large maximum could round to 0 or 1 pixel, so every nonzero
            ' bucket stays visible.
            If nHeight < 2 Then   '<-- ALL TICKS SET TO A MIN OF 2 PIXELS
              nHeight = 2
            End If
            ' The x offset scales the bucket index to RECT.Width, so the plot spans the rectangle
            ' from RECT.Left.
            pt1 = New Point(RECT.Left + CInt(RECT.Width * i / 720.0), RECT.Bottom)
            pt2 = New Point(RECT.Left + CInt(RECT.Width * i / 720.0), RECT.Bottom - nHeight)
            G.DrawLine(pd, pt1, pt2)
          End If
        Next
      End If
      Return

    Catch ex As Exception
      Return
    Finally
      If br IsNot Nothing Then br.Dispose()
      If pb IsNot Nothing Then pb.Dispose()
      If pd IsNot Nothing Then pd.Dispose()
    End Try

  End Sub
#End Region

#End Region


#Region "PRIVATE MEMBERS"
  '
  ' IMPORTANT NOTE: We DO NOT - REPEAT, DO NOT
  ' ..retain a REFERENCE to the Graphics Object
  ' .. because these are THREAD SPECIFIC and, in
  ' ..fact, means our application will now cover
  ' ..a series of bad behaviors including CRASHES.
  ' Define the Labels
#End Region


#Region "DECLARATIONS"
#Region "UI ELEMENTS"
#End Region
  ''' <summary>
  ''' Members start at 1, so an unset value (0) matches no member.
  ''' </summary>
  Public Enum ZoomStage
    StateView = 1
    MapView = 2
  End Enum

  Private Delegate Sub UpdateUIDelegate()


  Private Delegate Sub SetAutoPrintPanelTextDelegate(ByVal szText As String, ByVal szTooltip As String)

#End Region

End Class

#Region "ENUM AssignmentEditTarget "
Public Enum AssignmentEditTarget As Integer
  UNDEFINED
  AutoAssign
  AreaAssign
End Enum
#End Region

''' <summary>
''' Copying this structure copies the object references, so every copy shares the same Font and
''' brushes, and disposing them through one copy affects all.
''' </summary>
Public Structure BlockLabels
  Public text As String
  Public font As Font
  Public brush As Brush
  Public point As PolyMap.MapPoint
  Public rect As System.Drawing.SizeF
  Public fill As SolidBrush
  Public line As PolyMap.MapLine
End Structure

#Region "ENUM ClipboardImageIndex "
Public Enum ClipboardImageIndex As Integer
  NoImage
  Clipboard
  Clipboard_Response_Pending
  Clipboard_Response_Done
  Clipboard_Response_Completed
End Enum
#End Region

#Region "ENUM CustomerOptionEnum"
Public Enum CustomerOptionEnum As Integer
  UNDEFINED
  DEFAULT_LOCAL_AREA_NAME     ' Create Dropdown: NONE, OPERATOR, LOCATOR, FORMMEN
  EMER_AUTOASSIGN     ' Boolean
  EMER_AUTOASSIGN_TO  ' Multi-List of: USER, LOCATOR, FOREMAN
  EOD_AUDIT_MAIL     ' Boolean
  EOD_REPORT_MAIL   ' Boolean
  LOC_CAN_REASSIGN  ' Boolean
  LOC_CAN_RESPOND_ANY  ' Boolean
  LOC_CAN_VIEW_OTHER  ' Boolean
  LOC_REASSIGN_MAIL  ' Boolean
  LOC_SHOW_ALL_RESP  ' Boolean
  OP_CAN_EDIT_LOC  ' Boolean
  WORK_DONE_TYPE
  WORK_DONE_TYPE_REQUIRED  ' Boolean
  WORK_DONE_TYPE_LABEL
  WORK_DONE_FEET
  WORK_DONE_FEET_REQUIRED
  WORK_DONE_FEET_LABEL
  WORK_DONE_COUNT
  WORK_DONE_COUNT_REQUIRED
  WORK_DONE_COUNT_LABEL

  OP_SEE_DEFAULT_LOCAL_AREA ' Boolean


  ' NEW USER MAP layers
  USER_MAP_LAYERS_ENABLED
  USER_MAP_LAYERS_FOLDER
  USER_MAP_LAYERS_COUNT
  USER_MAP_LAYERS_01
  USER_MAP_LAYERS_02
  USER_MAP_LAYERS_03
  USER_MAP_LAYERS_04
  USER_MAP_LAYERS_05
  USER_MAP_LAYERS_06
  USER_MAP_LAYERS_07
  USER_MAP_LAYERS_08
  USER_MAP_LAYERS_09
  USER_MAP_LAYERS_10

  '--------------- EVENT FIELDS -------------------
  OVERDUE_EMAIL_NOTIFY_ADMIN = 50
  OVERDUE_EMAIL_NOTIFY_OPER
  OVERDUE_EMAIL_NOTIFY_LOC
End Enum
#End Region

''' <summary>
''' Members start at 1, so an unset value (0) matches no member.
''' </summary>
Public Enum DialogMode As Integer
  ModeAddNew = 1
  ModeEditExisting = 2
End Enum

Public Enum MapViewSourceScope As Integer
  Scope_ALL = 0
  Scope_VIEW = 1
  Scope_SELECTION = 2
End Enum


#Region "ENUM PanelState"
Public Enum PanelState As Integer
  Collapsed = 1
  ''' <summary>
  ''' Expanded is 0, so an unset PanelState reads as Expanded.
  ''' </summary>
  Expanded = 0
End Enum
#End Region

Public Delegate Sub PanelStateChangedEventHandler(ByVal sender As Object, ByVal e As PanelEventArgs)


#Region "ENUM PointStyle"
Public Enum PointStyle
  Circle
  Triangle
  Square
  Diamond
  Pentagon
End Enum
#End Region

#Region " POS_RESPONSE_SERVER_INFO"
Public Structure PosResponseServerInfo
  Public szServerName As String
  Public nServerPort As Integer
End Structure
#End Region


#Region "ENUM UserOptionEnum"
Public Enum UserOptionEnum As Integer
  UNDEFINED
  ALERT_EMER_AREA
  ALERT_EMER_ENABLED
  ALERT_EMER_NEW_ONLY
  ALERT_SOUND
  ALERT_USER_WAV

  AUTO_PRINT_AL
  AUTO_PRINT_AL_MARGIN_BOTTOM
  AUTO_PRINT_AL_MARGIN_LEFT
  AUTO_PRINT_AL_MARGIN_RIGHT
  AUTO_PRINT_AL_MARGIN_TOP
  AUTO_PRINT_AL_PRINTER
  AUTO_REFRESH_ENABLED
  AUTO_REFRESH_MINUTES

  CLOSE_ASSIGNDLG_ON_SUCCESS
  CLOSE_RESPPOSTDLG_ON_SUCCESS

  COLUMNS_AL
  COLUMNS_AL_ORDER

  COLUMNS_IR
  COLUMNS_IR_ORDER

  HIGHLIGHT_DUE
  HIGHLIGHT_DUE_COLOR
  HIGHLIGHT_DUE_HOURS
  HIGHLIGHT_EMER
  HIGHLIGHT_EMER_COLOR
  ''' <summary>
  ''' Because of the explicit values, members from HIGHLIGHT_RUSH through
  ''' MAXIMIZE_VIEW_TICKET_WINDOW number 25 to 50, and 51 and 54 have no member. Inserting or moving
  ''' any implicit member renumbers everything after it.
  ''' </summary>
  HIGHLIGHT_MEET_COLOR = 53
  HIGHLIGHT_MEET = 52
  HIGHLIGHT_RUSH = 25
  HIGHLIGHT_RUSH_COLOR
  HIGHLIGHT_SHRT
  HIGHLIGHT_SHRT_COLOR

  SORT_EMER_TOP
  STARTUP_VIEW

  USER_RESP_BUTTON_F1_CODE
  USER_RESP_BUTTON_F1_TEXT
  USER_RESP_BUTTON_F2_CODE
  USER_RESP_BUTTON_F2_TEXT
  USER_RESP_BUTTON_F3_CODE
  USER_RESP_BUTTON_F3_TEXT
  USER_RESP_BUTTON_F4_CODE
  USER_RESP_BUTTON_F4_TEXT
  USER_RESP_BUTTON_F5_CODE
  USER_RESP_BUTTON_F5_TEXT
  USER_RESP_BUTTON_F6_CODE
  USER_RESP_BUTTON_F6_TEXT
  USER_RESP_BUTTON_F7_CODE
  USER_RESP_BUTTON_F7_TEXT
  USER_RESP_BUTTON_F8_CODE
  USER_RESP_BUTTON_F8_TEXT

  CLIPBOARD_REMOVE_COMPLETED

  COLUMN_IR_INIT_SORT
  COLUMN_AL_INIT_SORT

  MAXIMIZE_VIEW_TICKET_WINDOW

  ALERT_EMER_TICKET_PRIORITY = 55
End Enum
#End Region


#Region "VIEW TICKET DATA GRID"

#Region "ENUM ViewTicketDataSetTable"
Public Enum ViewTicketDataSetTable As Integer
  Ticket_Text = 1
  Ticket_History = 2
  Ticket_Grids = 3
  Ticket_Polygons = 4
  Ticket_AutoAssign_Reports = 5
  Ticket_Status = 6
  Ticket_Responses = 7
  Ticket_Notes = 8
  Ticket = 9
  Ticket_Attachments = 10

  ' ADD for TICKET CORRELATION Records
  Related_Tickets = 11
  Related_Ticket_Responses = 12
End Enum
#End Region


#End Region

Namespace PolyMap
#Region "ENUM shapetypes "
''' <summary>
''' Values 2, 4, 6 and 7 have no member. A cast from any unlisted number still succeeds and yields
''' an unnamed value.
''' </summary>
Public Enum shapetypes As Integer
  [null] = 0
  point = 1
  polyline = 3
  polygon = 5
  multipoint = 8
End Enum
#End Region

  Public Structure dbrechdr
    Public fldname As String        ' Name of the Field
    Public fieldtyp As Char         ' Type of Field: (C)har, (N)ume, 
    Public fieldlength As Integer
    Public fielddecimalcount As Integer
    Public fieldstart As Integer
  End Structure
End Namespace
