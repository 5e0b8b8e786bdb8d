' Two independent helpers. Abbr parses a free-text street line into a directional prefix, a name,
' a street-type suffix and a trailing direction, using a comma-delimited abbreviation table that
' its constructors build before any parsing. clsGetProxy reads the current user's Internet
' Settings registry values to decide which proxy sources apply. It queries WinHTTP auto-detection,
' the configuration script and the .NET default proxy in that order, joining the results into a
' semicolon-separated Proxy list. Callers must run GetDynamicProxy first, because
' SetGlobalProxySelection and GetRandomProxy only read the Proxy field it fills.
Imports System.Runtime.InteropServices

''' <summary>
''' Holds the abbreviation table plus the parts of the last street parsed; each call to abbr
''' overwrites every part.
''' </summary>
Public Class Abbr

    ''' <summary>
    ''' A single string of the form ",FULL&gt;ABBR,FULL&gt;ABBR,...,". Lookups are substring
    ''' searches, so the delimiters around each word are what make a match cover a whole word.
    ''' </summary>
    Private abbr_table As String
    ''' <summary>
    ''' These five backing fields are assigned only at the end of abbr. The read-only properties
    ''' below return whatever the most recent call produced, or Nothing if abbr has not run.
    ''' </summary>
    Private m_ful As String
    Private m_pre As String
    Private m_nme As String
    Private m_sfx As String
    Private m_pst As String

    Public ReadOnly Property ful() As String
        Get
            Return m_ful
        End Get
    End Property

    Public ReadOnly Property pre() As String
        Get
            Return m_pre
        End Get
    End Property

    Public ReadOnly Property nme() As String
        Get
            Return m_nme
        End Get
    End Property

    Public ReadOnly Property sfx() As String
        Get
            Return m_sfx
        End Get
    End Property

    Public ReadOnly Property pst() As String
        Get
            Return m_pst
        End Get
    End Property

    ''' <summary>
    ''' Cleans the input, splits it into at most eight words, and looks up each word's full and
    ''' abbreviated forms. Word count and direction tests then decide the parts, which are stored in
    ''' the fields and returned "~"-joined. For example, "N MAIN ST E" returns "N Main St
    ''' E~N~Main~St~E".
    ''' </summary>
    Public Function abbr(ByVal p_street As String) As String
        Dim cleaned, name, prefix, postDir, suffix, directions As String
        Dim idx, j As Integer
        Dim abbrWords() As String
        Dim isKnown() As Boolean
        Dim key As String
        Dim fullWords() As String
        ' Index 0 is never used; words are stored at 1 through count, so each array holds at most
        ' eight words.
        Dim words(8) As String
        ReDim fullWords(8)
        ReDim abbrWords(8)
        ReDim isKnown(8)
        ' Direction tests use InStr against this string, so a word counts as a direction when its
        ' abbreviated form occurs anywhere inside it. For example, "NORTH" abbreviates to "N" and
        ' matches.
        directions = "E|W|N|S|NE|NW|SE|SW"
        Dim last, found, start, stopPos As Integer
        Dim lastSpace As Boolean
        ' Any character in this set is dropped outright rather than replaced by a space, so
        ' "MAIN.ST" becomes the single word "MAINST".
        Dim badChars As String = "~`!@#$%^*()_=+\|[]{};:,<.>?"""
        prefix = ""
        name = ""
        suffix = ""
        postDir = ""
        cleaned = ""
        lastSpace = False
        Dim buffer As String
        Dim count As Integer

        ' Copies each kept character and collapses runs of spaces to one. After a space has been
        ' copied, lastSpace suppresses further spaces until a non-space arrives, so no empty words
        ' reach the split below.
        For j = 1 To Len(p_street)
            If InStr(badChars, Mid(p_street, j, 1)) = 0 Then
                If lastSpace Then
                    If Mid(p_street, j, 1) <> " " Then
                        cleaned &= Mid(p_street, j, 1)
                        lastSpace = False
                    End If
                Else
                    cleaned &= Mid(p_street, j, 1)
                    If Mid(p_street, j, 1) = " " Then
                        lastSpace = True
                    End If
                End If
            End If
        Next

        ' Uppercasing is required because the table entries are all uppercase and InStr here is
        ' case-sensitive.
        cleaned = Trim(UCase(cleaned))
        If Len(cleaned) <> 0 Then
            count = 0
            start = 1
            stopPos = 0
            ' Each pass takes the text from start up to the next space. When no space remains,
            ' stopPos becomes Len+1 so the final word is taken whole and the loop ends.
            Do While stopPos < Len(cleaned)
                stopPos = InStr(Mid(cleaned, start), " ")
                If stopPos < 1 Then
                    stopPos = Len(cleaned) + 1
                Else
                    stopPos = stopPos + start - 1
                End If
                count = count + 1
                ' A ninth word ends the loop with count held at 8, so it and any later words are
                ' silently dropped.
                If count > 8 Then
                    count = 8
                    Exit Do
                End If
                words(count) = Mid(cleaned, start, stopPos - start)
                ' First tries the word as a full form. For example, ",AVENUE>" finds "AVE", and
                ' the word itself is kept as the full form.
                key = "," & words(count) & ">"
                found = InStr(abbr_table, key)
                If found > 0 Then
                    fullWords(count) = words(count)
                    ' found is the position of the leading comma, so found+Len(word) lands on the
                    ' word's last letter. For ",ALLEE>ALY," the comma sits 6 characters on, and
                    ' 6-3 gives 3, the length of "ALY". The abbreviation then starts 2 characters
                    ' further on, past the '>'.
                    idx = InStr(Mid(abbr_table, found + Len(fullWords(count))), ",") - 3
                    abbrWords(count) = Mid(abbr_table, found + Len(fullWords(count)) + 2, idx)
                Else
                    ' Next tries the word as an abbreviation. InStr returns the first entry ending
                    ' in it, so "ALY" maps back to "ALLEE", the earliest full form listed for it.
                    key = ">" & words(count) & ","
                    found = InStr(abbr_table, key)
                    If found > 0 Then
                        abbrWords(count) = words(count)
                        ' Walks back from the '>' to the preceding comma to find where the full
                        ' form starts.
                        idx = InStrRev(Left(abbr_table, found), ",") + 1
                        fullWords(count) = Mid(abbr_table, idx, found - idx)
                    Else
                        key = ""
                    End If
                End If
                ' A word found in neither position keeps its own text for both forms and is marked
                ' unknown. Only known words can become a suffix.
                If key = "" Then
                    fullWords(count) = words(count)
                    abbrWords(count) = words(count)
                    isKnown(count) = False
                Else
                    isKnown(count) = True
                End If
                start = stopPos + 1
            Loop

            ' A single word becomes the whole name, such as "BROADWAY".
            If count = 1 Then
                name = cleaned
            ElseIf count = 2 Then
                ' Two directions together, such as "NORTH WEST", are treated as a street name
                ' rather than a prefix and post-direction.
                If InStr(directions, abbrWords(1)) > 0 And InStr(directions, abbrWords(2)) > 0 Then
                    name = words(1) & " " & words(2)
                Else
                    ' "MAIN N" gives name Main and post-direction N.
                    If InStr(directions, abbrWords(1)) = 0 And InStr(directions, abbrWords(2)) > 0 Then
                        name = words(1)
                        postDir = abbrWords(2)
                    End If
                    ' With a leading direction, a known second word is a suffix ("NORTH STREET"
                    ' gives name North, suffix St). An unknown one is the name ("N MAIN" gives
                    ' prefix N, name Main).
                    If InStr(directions, abbrWords(1)) > 0 And InStr(directions, abbrWords(2)) = 0 Then
                        If isKnown(2) Then
                            name = words(1)
                            suffix = abbrWords(2)
                        Else
                            prefix = abbrWords(1)
                            name = words(2)
                        End If
                    ElseIf InStr(directions, abbrWords(1)) = 0 And InStr(directions, abbrWords(2)) = 0 And Asc(abbrWords(1)) >= 65 Then
                        If isKnown(2) Then
                            name = words(1)
                            suffix = abbrWords(2)
                        Else
                            name = words(1) & " " & abbrWords(2)
                        End If
                    ElseIf InStr(directions, abbrWords(1)) = 0 And InStr(directions, abbrWords(2)) = 0 And Asc(abbrWords(1)) < 65 Then
                        If isKnown(2) Then
                            name = abbrWords(1)
                            suffix = abbrWords(2)
                        Else
                            name = abbrWords(1) & " " & abbrWords(2)
                        End If
                    End If
                End If
            Else
                ' For three or more words, a trailing direction is taken first, then a known
                ' non-direction word before it becomes the suffix. Whatever remains, words 1 to
                ' last, forms the name.
                last = count
                If InStr(directions, abbrWords(last)) > 0 Then
                    postDir = abbrWords(last)
                    last = last - 1
                End If
                ' After the post-direction step, last may point at the same word already examined,
                ' which is why the direction test is repeated here.
                If isKnown(last) And InStr(directions, abbrWords(last)) = 0 Then
                    suffix = abbrWords(last)
                    last = last - 1
                End If
                If last = 1 Then
                    name = words(last)
                ElseIf InStr(directions, abbrWords(1)) > 0 And InStr(directions, abbrWords(2)) = 0 And (Not isKnown(2) Or Not (suffix = "") Or Asc(abbrWords(2)) < 65) Then
                    prefix = abbrWords(1)
                    buffer = ""
                    For j = 2 To last
                        ' Words whose abbreviation starts below "A" (such as "THIRD" to "3RD") use
                        ' the abbreviated form. All other words keep the spelling the caller
                        ' typed.
                        If Asc(abbrWords(j)) < 65 Then
                            buffer = buffer & abbrWords(j) & " "
                        Else
                            buffer = buffer & words(j) & " "
                        End If
                    Next
                    name = buffer
                Else
                    buffer = ""
                    For j = 1 To last
                        If Asc(abbrWords(j)) < 65 Then
                            buffer = buffer & abbrWords(j) & " "
                        Else
                            buffer = buffer & words(j) & " "
                        End If
                    Next
                    name = buffer
                End If
            End If
        End If

        ' Prefix and post-direction stay uppercase, while name and suffix are title-cased. The
        ' trailing space left by the name buffers is removed here.
        m_pre = Trim(prefix)
        m_nme = Proper(Trim(name))
        m_sfx = Proper(Trim(suffix))
        m_pst = Trim(postDir)
        ' The nested Trim calls drop the gaps left by empty parts. For example, with no prefix or
        ' post-direction the result is just "Main St".
        m_ful = Trim(Trim(m_pre & " " & Trim(m_nme & " " & m_sfx) & " " & m_pst))
        ' An empty or fully stripped input leaves every part empty and returns "~~~~".
        Return m_ful & "~" & m_pre & "~" & m_nme & "~" & m_sfx & "~" & m_pst
    End Function

    ''' <summary>
    ''' Splits on single spaces and rejoins with single spaces, so the number of words and the
    ''' spacing are preserved.
    ''' </summary>
    Public Function Proper(ByVal s As String) As String
        Dim result As String
        Dim parts() As String = Split(s, " ")
        Dim i As Integer
        For i = 0 To parts.Length - 1
            ' Left and Mid return empty strings for an empty word, so empty input yields an empty
            ' result instead of an error.
            parts(i) = UCase(Left(parts(i), 1)) & LCase(Mid(parts(i), 2))
        Next
        result = Join(parts, " ")
        Return result
    End Function

    ''' <summary>
    ''' Builds the lookup string used by abbr. It must run before abbr, which both constructors
    ''' ensure.
    ''' </summary>
    Private Sub InitAbbrTable()
        Dim sb As New System.Text.StringBuilder()
        ' The leading comma lets the very first entry match a ",WORD>" key.
        sb.Append(",")
        sb.Append("ALLEE>ALY,ALLEY>ALY,ALLY>ALY,ANEX>ANX,")
        sb.Append("ANNEX>ANX,ANNX>ANX,ARCADE>ARC,AV>AVE,")
        sb.Append("AVEN>AVE,AVENU>AVE,AVENUE>AVE,AVN>AVE,")
        sb.Append("AVNUE>AVE,BAYOO>BYU,BEACH>BCH,BEND>BND,")
        sb.Append("BLUF>BLF,BLUFF>BLF,BLUFFS>BLF,BLV>BLVD,")
        sb.Append("BOT>BTM,BOTTOM>BTM,BOUL>BLVD,BOULEVARD>BLVD,")
        sb.Append("BOULV>BLVD,BRANCH>BR,BRDG>BRG,BRDGE>BRG,")
        sb.Append("BRIDGE>BRG,BRNCH>BR,BROOK>BRK,BROOKS>BRK,")
        sb.Append("BURG>BG,BURGS>BG,BYPA>BYP,BYPAS>BYP,")
        sb.Append("BYPASS>BYP,BYPS>BYP,CAMP>CP,CANYN>CYN,")
        sb.Append("CANYON>CYN,CAPE>CPE,CAUSEWAY>CSWY,CAUSWAY>CSWY,")
        sb.Append("CEN>CTR,CENT>CTR,CENTER>CTR,CENTERS>CTR,")
        sb.Append("CENTR>CTR,CIRC>CIR,CIRCL>CIR,CIRCLE>CIR,")
        sb.Append("CIRCLES>CIR,CLF>CLFS,CLF>CLFS,CLIFF>CLFS,")
        sb.Append("CLIFFS>CLFS,CLUB>CLB,CMP>CP,CNTER>CTR,")
        sb.Append("CNTR>CTR,CNYN>CYN,CORNER>COR,CORNERS>CORS,")
        sb.Append("COURSE>CRSE,COURT>CT,COURTS>CTS,COVE>CV,")
        sb.Append("COVES>CV,CPE>CPE,CRCL>CIR,CRCLE>CIR,")
        sb.Append("CRECENT>CRES,CREEK>CRK,CRESCENT>CRES,CRESENT>CRES,")
        sb.Append("CROSSING>XING,CRSCNT>CRES,CRSENT>CRES,CRSNT>CRES,")
        sb.Append("CRSSNG>XING,DALE>DL,DAM>DM,DIV>DV,")
        sb.Append("DIVIDE>DV,DRIV>DR,DRIVE>DR,DRIVES>DR,")
        sb.Append("DRV>DR,DVD>DV,EAST>E,EIGHTH>8TH,")
        sb.Append("ESTATE>EST,ESTATES>EST,ESTS>EST,EXP>EXPY,")
        sb.Append("EXPR>EXPY,EXPRESS>EXPY,EXPRESSWAY>EXPY,FALL>FL,")
        sb.Append("FALLS>FLS,FERRY>FRY,FIELD>FLD,FIELDS>FLDS,")
        sb.Append("FIFTH>5TH,FIRST>1ST,FLAT>FLT,FLATS>FLT,")
        sb.Append("FLTS>FLT,FORD>FRD,FORDS>FRD,FOREST>FRST,")
        sb.Append("FORESTS>FRST,FORG>FRG,FORGE>FRG,FORGES>FRG,")
        sb.Append("FORK>FRK,FORKS>FRKS,FORT>FT,FOURTH>4TH,")
        sb.Append("FREEWAY>FWY,FREEWY>FWY,FRRY>FRY,FRT>FT,")
        sb.Append("FRWAY>FWY,GARDEN>GDNS,GARDENS>GDNS,GARDN>GDNS,")
        sb.Append("GATEWAY>GTWY,GATEWAY>GTWY,GATWAY>GTWY,GDN>GDNS,")
        sb.Append("GLEN>GLN,GLENS>GLN,GRDEN>GDNS,GRDN>GDNS,")
        sb.Append("GRDNS>GDNS,GRDNS>GDNS,GREEN>GRN,GREENS>GRN,")
        sb.Append("GROV>GRV,GROVE>GRV,GROVES>GRV,GTWAY>GTWY,")
        sb.Append("HARB>HBR,HARBOR>HBR,HARBORS>HBR,HARBR>HBR,")
        sb.Append("HAVEN>HVN,HAVN>HVN,HEIGHT>HTS,HEIGHTS>HTS,")
        sb.Append("HIGHWAY>HWY,HIGHWY>HWY,HILL>HL,HILLS>HLS,")
        sb.Append("HIWAY>HWY,HIWY>HWY,HLLW>HOLW,HOLLOW>HOLW,")
        sb.Append("HOLWS>HOLW,HRBOR>HBR,HT>HTS,HWAY>HWY,")
        sb.Append("INLET>INLT,ISLAND>IS,ISLANDS>ISS,ISLES>ISLE,")
        sb.Append("ISLND>IS,ISLNDS>ISS,JCTION>JCT,JCTN>JCT,")
        sb.Append("JCTN>JCT,JCTNS>JCT,JCTNS>JCT,JCTS>JCT,")
        sb.Append("JCTS>JCT,JUNCTION>JCT,JUNCTION>JCT,JUNCTN>JCT,")
        sb.Append("JUNCTN>JCT,JUNCTON>JCT,KEY>KY,KEYS>KY,")
        sb.Append("KNL>KNLS,KNOL>KNLS,KNOLL>KNLS,KNOLLS>KNLS,")
        sb.Append("KNOPL>KNLS,KYS>KY,LA>LN,LAKE>LK,")
        sb.Append("LAKES>LKS,LANDING>LNDG,LANE>LN,LANES>LN,")
        sb.Append("LCK>LCKS,LDGE>LDG,LIGHT>LGT,LIGHTS>LGT,")
        sb.Append("LNDNG>LNDG,LOAF>LF,LOCK>LCKS,LOCKS>LCKS,")
        sb.Append("LODG>LDG,LODGE>LDG,LOOPS>LOOP,MALL>MALL,")
        sb.Append("MANOR>MNR,MANORS>MNR,MDW>MDWS,MEADOW>MDWS,")
        sb.Append("MEADOWS>MDWS,MEDOWS>MDWS,MILL>ML,MILLS>MLS,")
        sb.Append("MISSION>MSN,MISSN>MSN,MNRS>MNR,MNT>MT,")
        sb.Append("MNTAIN>MTN,MNTN>MTN,MNTNS>MTN,MOUNT>MT,")
        sb.Append("MOUNTAIN>MTN,MOUNTIN>MTN,MSSN>MSN,MTIN>MTN,")
        sb.Append("NECK>NCK,NINETH>9TH,NORTH>N,NORTHEAST>NE,")
        sb.Append("NORTHWEST>NW,ORCHARD>ORCH,ORCHRD>ORCH,OVL>OVAL,")
        sb.Append("PARKS>PARK,PARKWAY>PKY,PASS>PASS,PATHS>PATH,")
        sb.Append("PIKES>PIKE,PINE>PNES,PINES>PNES,PKWAY>PKY,")
        sb.Append("PKWY>PKY,PKWYS>PKY,PLACE>PL,PLAIN>PLN,")
        sb.Append("PLAINES>PLNS,PLAZA>PLZ,PLZA>PLZ,POINT>PT,")
        sb.Append("POINTS>PT,PORT>PRT,PORTS>PORT,PRARIE>PR,")
        sb.Append("PRK>PARK,PRR>PR,PRTS>PRT,PTS>PT,")
        sb.Append("RAD>RADL,RADIAL>RADL,RADIEL>RADL,RANCH>RNCH,")
        sb.Append("RANCHES>RNCH,RAPID>RPDS,RAPIDS>RPDS,RDGE>RDG,")
        sb.Append("RDGS>RDG,RDS>RD,REST>RST,RIDGE>RDG,")
        sb.Append("RIDGES>RDG,RIVER>RIV,RIVR>RIV,RNCHS>RNCH,")
        sb.Append("ROAD>RD,ROADS>RD,ROW>ROW,RPD>RPDS,")
        sb.Append("RUN>RUN,RVR>RIV,SECOND>2ND,SEVENTH>7TH,")
        sb.Append("SHLS>SHL,SHOAL>SHL,SHOALS>SHLS,SHOAR>SHR,")
        sb.Append("SHOARS>SHRS,SHORE>SHR,SHORES>SHRS,SIXTH>6TH,")
        sb.Append("SOUTH>S,SOUTHEAST>SE,SOUTHWEST>SW,SPNG>SPG,")
        sb.Append("SPNGS>SPGS,SPRING>SPG,SPRINGS>SPGS,SPRNG>SPG,")
        sb.Append("SPRNGS>SPGS,SPURS>SPUR,SQR>SQ,SQRE>SQ,")
        sb.Append("SQU>SQ,SQUARE>SQ,SQUARES>SQ,STATION>STA,")
        sb.Append("STATN>STA,STN>STA,STR>ST,STRAV>STRA,")
        sb.Append("STRAVE>STRA,STRAVEN>STRA,STRAVENUE>STRA,STRAVN>STRA,")
        sb.Append("STREAM>STRM,STREET>ST,STREETS>ST,STREME>STRM,")
        sb.Append("STRT>ST,STRVN>STRA,STRVNUE>STRA,SUMIT>SMT,")
        sb.Append("SUMITT>SMT,SUMMIT>SMT,TENTH>10TH,TERR>TER,")
        sb.Append("TERRACE>TER,THIRD>3RD,TPK>TPKE,TRACE>TRCE,")
        sb.Append("TRACES>TRCE,TRACK>TRAK,TRACKS>TRAK,TRAIL>TRL,")
        sb.Append("TRAILER>TRLR,TRAILS>TRL,TRK>TRAK,TRKS>TRAK,")
        sb.Append("TRLRS>TRLR,TRLS>TRL,TRNPK>TPKE,TUN>TUNL,")
        sb.Append("TUNEL>TUNL,TUNLS>TUNL,TUNNEL>TUNL,TUNNELS>TUNL,")
        sb.Append("TUNNL>TUNL,TURNPIKE>TPKE,TURNPK>TPKE,TURNPKE>TPKE,")
        sb.Append("UNION>UN,UNIONS>UN,VALLEY>VLY,VALLEYS>VLY,")
        sb.Append("VALLY>VLY,VDCT>VIA,VIADCT>VIA,VIADUCT>VIA,")
        sb.Append("VIEW>VW,VIEWS>VW,VILL>VLG,VILLAG>VLG,")
        sb.Append("VILLAGE>VLG,VILLE>VL,VILLG>VLG,VILLIAGE>VLG,")
        sb.Append("VIST>VIS,VISTA>VIS,VLGS>VLG,VLLY>VLY,")
        sb.Append("VLYS>VLY,VST>VIS,VSTA>VIS,VWS>VW,")
        sb.Append("WALKS>WALK,WAYS>WAY,WELL>WLS,WELLS>WLS,")
        ' Every entry, including this last one, ends with a comma so that a ">ABBR," key can match
        ' it. Repeated entries are harmless because lookups take the first occurrence.
        sb.Append("WEST>W,WY>WAY,")
        abbr_table = sb.ToString()
    End Sub

    ''' <summary>
    ''' Builds only the table; call abbr afterwards and read the properties.
    ''' </summary>
    Public Sub New()
        InitAbbrTable()
    End Sub

    ''' <summary>
    ''' Builds the table and parses Street immediately. The "~" string is discarded, and the parts
    ''' are read through the properties.
    ''' </summary>
    Public Sub New(ByVal Street As String)
        InitAbbrTable()
        abbr(Street)
    End Sub

End Class

''' <summary>
''' The fields are public and mutable, so each GetDynamicProxy call resets and refills them. Callers
''' read the per-source results and LastError after it returns.
''' </summary>
<Serializable()> _
Public Class clsGetProxy

    ''' <summary>
    ''' Starts every string empty so that Proxy.Length checks in the other methods never see Nothing
    ''' on a fresh instance.
    ''' </summary>
    Public Sub New()

        Proxy = ""
        LastError = ""
        DoAutoDetect = False
        DoConfigScript = False
        DoUseProxy = False
        ResultAutoDetect = ""
        ResultConfigurationScript = ""
        ResultUseProxy = ""

    End Sub

    ''' <summary>
    ''' Proxy is the semicolon-joined list of all sources found, and LastError holds only the most
    ''' recent failure message. The Do flags record which sources the registry enabled, and the
    ''' Result fields keep each source's own answer.
    ''' </summary>
    Public Proxy As String
    Public LastError As String
    Public DoAutoDetect As Boolean
    Public DoConfigScript As Boolean
    Public DoUseProxy As Boolean
    Public ResultAutoDetect As String
    Public ResultConfigurationScript As String
    Public ResultUseProxy As String

    ''' <summary>
    ''' WinHTTP entry points declared with Unicode marshalling, so .NET String arguments map to the
    ''' wide-character parameters.
    ''' </summary>
    <DllImport("winhttp.dll", EntryPoint:="WinHttpGetProxyForUrl", CharSet:=CharSet.Unicode, SetLastError:=True)> _
    Private Shared Function WinHttpGetProxyForUrl(ByVal http As IntPtr, ByVal url As String, ByRef options As WINHTTP_AUTOPROXY_OPTIONS, ByRef info As WINHTTP_PROXY_INFO) As Boolean
    End Function

    <DllImport("winhttp.dll", EntryPoint:="WinHttpOpen", CharSet:=CharSet.Unicode, SetLastError:=True)> _
    Private Shared Function WinHttpOpen(ByVal lpszAgent As String, ByVal dwAccessType As Integer, ByVal lpszProxy As IntPtr, ByVal lpszProxyBypass As IntPtr, ByVal dwFlags As Integer) As IntPtr
    End Function

    <DllImport("winhttp.dll", EntryPoint:="WinHttpCloseHandle", CharSet:=CharSet.Unicode, SetLastError:=True)> _
    Private Shared Function WinHttpCloseHandle(ByVal hInternet As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Sequential layout means the field order and types must mirror the native structure exactly.
    ''' A reordered or removed field would shift every field after it.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Private Structure WINHTTP_AUTOPROXY_OPTIONS
        <MarshalAs(UnmanagedType.U4)> _
        Public dwFlags As Integer
        <MarshalAs(UnmanagedType.U4)> _
        Public dwAutoDetectFlags As Integer
        Public lpszAutoConfigUrl As String
        ''' <summary>
        ''' Never set here, but it must stay to keep the following fields at their native offsets.
        ''' </summary>
        Private lpvReserved As IntPtr
        <MarshalAs(UnmanagedType.U4)> _
        Private dwReserved As Integer
        ''' <summary>
        ''' A .NET Boolean in a marshalled structure defaults to a 4-byte Win32 BOOL, which matches
        ''' the native field size.
        ''' </summary>
        Public fAutoLoginIfChallenged As Boolean
    End Structure

    ''' <summary>
    ''' Only lpszProxy is read back. The other fields exist to keep the layout matching what WinHTTP
    ''' writes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Private Structure WINHTTP_PROXY_INFO
        <MarshalAs(UnmanagedType.U4)> _
        Private dwAccessType As Integer
        Public lpszProxy As String
        Private lpszProxyBypass As String
    End Structure

    ''' <summary>
    ''' Runs the registry check, then auto-detection, the configuration script and the default
    ''' proxy, appending each non-empty result to Proxy. For example, with two sources Proxy might
    ''' read "a:80;b:8080". When SetGlobalProxy is true and something was found, one entry is
    ''' installed as the process-wide proxy.
    ''' </summary>
    Public Function GetDynamicProxy(ByVal url As String, Optional ByVal SetGlobalProxy As Boolean = False) As String

        ''Reset values
        Proxy = ""
        LastError = ""
        DoAutoDetect = False
        DoConfigScript = False
        DoUseProxy = False
        ResultAutoDetect = ""
        ResultConfigurationScript = ""
        ResultUseProxy = ""

        Dim oReg As Microsoft.Win32.RegistryKey
        Dim val() As Byte

        Try
            oReg = Microsoft.Win32.Registry.CurrentUser
            ' OpenSubKey returns Nothing if the key is absent. The resulting exception is caught
            ' below, which sends the method down the default-proxy path.
            oReg = oReg.OpenSubKey("Software\\Microsoft\\Windows\\CurrentVersion\\Internet Settings\Connections")
            val = CType(oReg.GetValue("DefaultConnectionSettings"), Byte())
            oReg.Close()

            ' Byte index 8 carries the flags read below, so shorter data is rejected. Exit Try
            ' leaves all three flags False.
            If val.Length < 9 Then
                LastError = "Registry entry DefaultConnectionSettings returned less than 9 bytes"
                Exit Try
            End If

            ' Each bit is tested independently, so any combination of the three sources can be
            ' enabled at once.
            If (val(8) And 2) = 2 Then
                DoUseProxy = True
            End If
            If (val(8) And 4) = 4 Then
                DoConfigScript = True
            End If
            If (val(8) And 8) = 8 Then
                DoAutoDetect = True
            End If

        Catch ex As Exception
            ' Any registry failure still enables the default-proxy source, so a value is attempted
            ' even without settings.
            LastError = "Error while retrieving registry entry DefaultConnectionSettings: " & ex.Message
            DoUseProxy = True
        End Try

        Dim opt As WINHTTP_AUTOPROXY_OPTIONS, result As String

        ''Do we need to autodetect proxy?
        If DoAutoDetect = True Then
            ' The option values are passed to WinHTTP unchanged, and a fresh structure leaves the
            ' script URL unset.
            opt = New WINHTTP_AUTOPROXY_OPTIONS()
            With opt
                .dwFlags = 1
                .dwAutoDetectFlags = 3
                .fAutoLoginIfChallenged = True
            End With
            Try
                result = DoGetDefaultProxy(url, opt)
                ' Proxy is always empty at this point, so the separator is never added here, and
                ' an empty result appends nothing.
                Proxy += IIf(Proxy.Length > 0, ";", "") & result
                ResultAutoDetect = result
            Catch ex As Exception
                LastError = "Error while retrieving Automatically Detect settings: " & ex.Message
            End Try
        End If

        ' Unlike the auto-detect block, the registry read here sits outside the Try below, so any
        ' exception from it propagates to the caller.
        If DoConfigScript = True Then
            opt = New WINHTTP_AUTOPROXY_OPTIONS()
            Dim ScriptUrl As String

            ''Get the configscript url from registry
            oReg = Microsoft.Win32.Registry.CurrentUser
            oReg = oReg.OpenSubKey("Software\\Microsoft\\Windows\\CurrentVersion\\Internet Settings")
            ' The registry value is taken as the script URL and handed to WinHTTP in the options
            ' structure.
            ScriptUrl = oReg.GetValue("AutoConfigURL")
            oReg.Close()

            With opt
                .dwFlags = 2
                .dwAutoDetectFlags = 0
                .lpszAutoConfigUrl = ScriptUrl
            End With

            Try
                ' An empty result is skipped before appending, so no stray separator is added, but
                ' it is still recorded in ResultConfigurationScript.
                result = DoGetDefaultProxy(url, opt)
                If result.Length > 0 Then
                    Proxy += IIf(Proxy.Length > 0, ";", "") & result
                End If
                ResultConfigurationScript = result
            Catch ex As Exception
                LastError = "Error while retrieving User Configuration Script settings: " & ex.Message
            End Try
        End If

        ' Reached when the registry bit was set or when reading the registry failed.
        If DoUseProxy = True Then
            Try
                ' If the default proxy has no address, the exception lands in the catch, leaving
                ' Proxy unchanged and setting LastError.
                result = System.Net.WebProxy.GetDefaultProxy.Address.ToString
                Proxy += IIf(Proxy.Length > 0, ";", "") & result
                ResultUseProxy = result
            Catch ex As Exception
                LastError = "Default Proxy error: " & ex.Message
            End Try
        End If

        ' SetGlobalProxySelection also guards against an empty list, so this outer check only
        ' skips the call.
        If Proxy.Length > 0 Then
            If SetGlobalProxy Then
                'reset and set global proxy selection
                SetGlobalProxySelection()
            End If
        End If
        Return Proxy
    End Function

    ''' <summary>
    ''' Opens a WinHTTP session, asks for the proxy that applies to url under the given options, and
    ''' closes the session. Failure is reported as an empty string, never as an exception, and the
    ''' Win32 error code is not read.
    ''' </summary>
    Private Function DoGetDefaultProxy(ByVal url As String, ByRef autoProxyOptions As WINHTTP_AUTOPROXY_OPTIONS) _
        As String
        '' OPEN WINHTTP SESSION
        '' userAgent       LPCTSTR,    A string that contains the user-agent header used in the 
        '' HTTP request sent by the application. 
        '' accessType      DWORD,      Access type. 
        '' proxyName       LPCTSTR,    A string that contains the name of the proxy server to 
        '' use when proxy access is specified for the application. 
        '' proxyBypass     LPCTSTR,    A string that contains the optional list of hosts and/or 
        '' intranet sites for which the proxy server should be by-passed 
        '' flags            DWORD      Reserved for future use. 
        ''----------------------------------------------------------------------- 

        Dim userAgent As String = "Lordarel Client"
        Dim accessType As Integer = 1
        Dim proxyName As IntPtr = CType(Nothing, IntPtr), proxyBypass As IntPtr = CType(Nothing, IntPtr)
        ' Both proxy pointers are zero, so the session itself is opened without any proxy name or
        ' bypass list.
        Dim hInternet As IntPtr = WinHttpOpen(userAgent, accessType, proxyName, proxyBypass, 0)

        Dim ProxyConfig As WINHTTP_PROXY_INFO = New WINHTTP_PROXY_INFO() '' The proxy configuration to use
        Dim sysProxyConfig As String = String.Empty '' Will contain the proxy address list returned for the url.

        ' The marshaller copies the returned proxy string into lpszProxy. A failed lookup or a
        ' direct connection leaves the result empty.
        If WinHttpGetProxyForUrl(hInternet, url, autoProxyOptions, ProxyConfig) Then
            If ProxyConfig.lpszProxy IsNot Nothing Then
                sysProxyConfig = ProxyConfig.lpszProxy
            End If
        End If

        '' DISPOSE OF THE SESSION AND ITS RESOURCES 
        WinHttpCloseHandle(hInternet)
        ' The handle is closed before returning in every path, including a failed lookup.
        Return sysProxyConfig
    End Function

    Public Function SetGlobalProxySelection()
        If Me.Proxy.Length = 0 Then
            'No proxy -> do nothing
            Exit Function
        End If

        Dim WP As New System.Net.WebProxy()

        Try
            ' Starts from the system default proxy settings when they can be read. If that call
            ' throws, the empty WebProxy created above is used instead.
            WP = System.Net.WebProxy.GetDefaultProxy()
        Catch ex As Exception
        End Try

        Dim RandomProxy As String = GetRandomProxy()

        ''and set it for any http requests made by .Net classes 
        If Not RandomProxy.ToLower.StartsWith("http://") Then
            RandomProxy = "http://" & RandomProxy
        End If
        WP.Address = New Uri(RandomProxy)
        WP.Credentials = System.Net.CredentialCache.DefaultCredentials

        ' Assigning here replaces the process-wide default proxy for every later request that does
        ' not set its own.
        System.Net.GlobalProxySelection.Select = WP
    End Function

    ''' <summary>
    ''' Returns "" for no proxies and the whole string for a single entry. Otherwise it returns one
    ''' entry chosen at random.
    ''' </summary>
    Public Function GetRandomProxy() As String
        If Me.Proxy.Length = 0 Then
            Return ""
        End If

        ' Splitting on ";" separates the list joined in GetDynamicProxy. Any semicolons inside a
        ' source's own result also become separate entries.
        Dim arr() As String = Me.Proxy.Split(";")
        If arr.Length = 1 Then
            Return Me.Proxy
        End If

        Dim dt As DateTime = DateTime.Now
        ' The seed is the millisecond of the current time (0 to 999). Next's upper bound is
        ' exclusive, so for "a;b;c" the index is 0, 1 or 2.
        Dim rnd As New Random(dt.Millisecond)
        Return arr(rnd.Next(0, arr.Length))
    End Function

End Class
