' Holds one ticket record as a flat set of public fields and moves it between three forms: a
' DataRow, another CTickets instance, and comma-separated SQL value text. An instance gets its
' values from Reset (defaults), from CopyFrom with a DataRow whose column names match the field
' names without the m_ prefix, or from another instance; Identical then compares two instances
' field by field. The GET_SQL_VALUES family reads the fields in declaration order and emits
' quoted, escaped literals. So the field list, the DataRow column names, the copy and compare
' steps and the value order must all change together when a field is added or removed.
#Region " Imports "
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization

#End Region

''' <summary>
''' Every field is public and unvalidated, so callers can set any value directly, and the
''' non-Nothing string rule below holds only if they keep it. Serializable covers all these fields
''' for binary serialization. The public parameterless constructor gives serializers that need one a
''' way to create an instance.
''' </summary>
<Serializable()> _
Public Class CTickets
#Region " Variables "

	''' <summary>
	''' The four integer fields at the top are the only values GET_SQL_VALUES_FOR_DELETE emits, and
	''' m_id is the one value GET_SQL_VALUES can leave out.
	''' </summary>
	Public m_id As Integer
	Public m_cid As Integer
	Public m_tid As Integer
	Public m_center_id As Integer
	''' <summary>
	''' String fields must stay non-Nothing, because every SQL builder calls .Replace on them. Reset
	''' and CopyFrom(DataRow) ensure this, but a direct assignment of Nothing breaks it.
	''' </summary>
	Public m_center As String
	''' <summary>
	''' The SQL builders write DateTime fields with the sortable "s" pattern, which has no
	''' fractional seconds, so any milliseconds held here never reach the SQL text.
	''' </summary>
	Public m_received As DateTime
	Public m_seq_num As String
	Public m_seq_date As DateTime
	Public m_ticket As String
	Public m_revision As String
	Public m_type As String
	Public m_priority As String
	Public m_ticket_date As DateTime
	Public m_members As String
	Public m_old_ticket As String
	Public m_auto_assigns As String
	Public m_duedate As DateTime
	Public m_caller As String
	Public m_caller_phone As String
	Public m_company As String
	Public m_donefor As String
	Public m_state As String
	Public m_county As String
	Public m_place As String
	Public m_subdivision As String
	Public m_address As String
	Public m_street As String
	Public m_intersection As String
	Public m_cross1 As String
	Public m_cross2 As String
	Public m_location As String
	Public m_work_date As DateTime
	Public m_work_type As String
	''' <summary>
	''' The only Integer among the middle fields; it is emitted unquoted, unlike the quoted strings
	''' on either side of it.
	''' </summary>
	Public m_hours_notice As Integer
	Public m_legal As String
	Public m_exp As String
	Public m_boring As String
	Public m_meet As String
	Public m_extended_job As String
	Public m_uob As String
	''' <summary>
	''' Identical compares Decimal fields by value, so 41.5 and 41.50 count as equal. ToString keeps
	''' the scale, though, so the builders write them as 41.5 and 41.50 respectively.
	''' </summary>
	Public m_lat_min As Decimal
	Public m_long_min As Decimal
	Public m_lat_max As Decimal
	Public m_long_max As Decimal
	Public m_grid_count As Integer
	''' <summary>
	''' Every Boolean field becomes 1 or 0 in the SQL text through IIf, never True or False.
	''' </summary>
	Public m_geocoded As Boolean
	Public m_geo_lat As Decimal
	Public m_geo_long As Decimal
	Public m_geo_grid As String
	''' <summary>
	''' The seven prop_ flags appear in this order as seven consecutive 1/0 values near the end of
	''' each full value list.
	''' </summary>
	Public m_prop_update As Boolean
	Public m_prop_emer As Boolean
	Public m_prop_short As Boolean
	Public m_prop_rush As Boolean
	Public m_prop_late As Boolean
	Public m_prop_damage As Boolean
	Public m_prop_cancel As Boolean
	''' <summary>
	''' Reset sets this to a single space rather than an empty string, unlike every other string
	''' field. A reset instance and one holding an empty m_sys_id are therefore not Identical.
	''' </summary>
	Public m_sys_id As String
#End Region

#Region " Constructors "

	'************************************************************************************************
	' sub new()
	' constructor (0)
	' Requires: none
	' Modifies: all
	' Returns: none
	'************************************************************************************************
	Public Sub New()
		' Reset gives every string a non-Nothing value. Without it the strings would start as
		' Nothing, and each SQL builder would throw NullReferenceException at its first .Replace
		' call.
		Reset()
	End Sub

	'************************************************************************************************
	' sub new()
	' copy constructor (1)
	' Requires: CTickets object to copy
	' Modifies: all
	' Returns: none
	'************************************************************************************************
	Public Sub New(ByRef T As CTickets)
		' Copies field by field, and T must not be Nothing. Strings end up as shared references,
		' which is harmless because .NET strings are immutable, and every other field is a value
		' type, so later changes to T never show in this instance.
		CopyFrom(T)
	End Sub

	'************************************************************************************************
	' sub new()
	' constructor (2)
	' Requires: DataRow to read from
	' Modifies: all
	' Returns: none
	'************************************************************************************************
	Public Sub New(ByRef DR As DataRow)
		' No Reset runs first, because CopyFrom(DataRow) assigns every field. If the row lacks a
		' column or holds an unconvertible value, the constructor throws before it finishes.
		CopyFrom(DR)
	End Sub

	'************************************************************************************************
	' rutine CopyFrom()
	' Copy values from the CTickets object
	' Requires: CTickets object
	' Modifies: all
	' Returns: none
	'************************************************************************************************
	Public Sub CopyFrom(ByRef T As CTickets)
		' Assigns in declaration order, the same order Identical and the SQL builders use. A new
		' field must be added here too, or copies made by the copy constructor will hold Nothing
		' or zero for it.
		m_id = T.m_id
		m_cid = T.m_cid
		m_tid = T.m_tid
		m_center_id = T.m_center_id
		m_center = T.m_center
		m_received = T.m_received
		m_seq_num = T.m_seq_num
		m_seq_date = T.m_seq_date
		m_ticket = T.m_ticket
		m_revision = T.m_revision
		m_type = T.m_type
		m_priority = T.m_priority
		m_ticket_date = T.m_ticket_date
		m_members = T.m_members
		m_old_ticket = T.m_old_ticket
		m_auto_assigns = T.m_auto_assigns
		m_duedate = T.m_duedate
		m_caller = T.m_caller
		m_caller_phone = T.m_caller_phone
		m_company = T.m_company
		m_donefor = T.m_donefor
		m_state = T.m_state
		m_county = T.m_county
		m_place = T.m_place
		m_subdivision = T.m_subdivision
		m_address = T.m_address
		m_street = T.m_street
		m_intersection = T.m_intersection
		m_cross1 = T.m_cross1
		m_cross2 = T.m_cross2
		m_location = T.m_location
		m_work_date = T.m_work_date
		m_work_type = T.m_work_type
		m_hours_notice = T.m_hours_notice
		m_legal = T.m_legal
		m_exp = T.m_exp
		m_boring = T.m_boring
		m_meet = T.m_meet
		m_extended_job = T.m_extended_job
		m_uob = T.m_uob
		m_lat_min = T.m_lat_min
		m_long_min = T.m_long_min
		m_lat_max = T.m_lat_max
		m_long_max = T.m_long_max
		m_grid_count = T.m_grid_count
		m_geocoded = T.m_geocoded
		m_geo_lat = T.m_geo_lat
		m_geo_long = T.m_geo_long
		m_geo_grid = T.m_geo_grid
		m_prop_update = T.m_prop_update
		m_prop_emer = T.m_prop_emer
		m_prop_short = T.m_prop_short
		m_prop_rush = T.m_prop_rush
		m_prop_late = T.m_prop_late
		m_prop_damage = T.m_prop_damage
		m_prop_cancel = T.m_prop_cancel
		' Copies m_sys_id as is, so a copy of a reset instance keeps the single-space value.
		m_sys_id = T.m_sys_id
	End Sub
	
	'************************************************************************************************
	' rutine CopyFrom()
	' Copy values from datarow
	' Requires: DataRow object
	' Modifies: all
	' Returns: none
	'************************************************************************************************
	Public Sub CopyFrom(ByRef DR As DataRow)
		' Each column is read by name, so the row's table must have every one of these columns; a
		' missing name makes DataRow.Item throw ArgumentException. Values convert implicitly from
		' Object. A DBNull in any column therefore throws InvalidCastException instead of giving a
		' default, and so does a stored type that cannot convert to the field's type.
		m_id = DR.Item("id")
		m_cid = DR.Item("cid")
		m_tid = DR.Item("tid")
		m_center_id = DR.Item("center_id")
		m_center = DR.Item("center")
		m_received = DR.Item("received")
		m_seq_num = DR.Item("seq_num")
		m_seq_date = DR.Item("seq_date")
		m_ticket = DR.Item("ticket")
		m_revision = DR.Item("revision")
		m_type = DR.Item("type")
		m_priority = DR.Item("priority")
		m_ticket_date = DR.Item("ticket_date")
		m_members = DR.Item("members")
		m_old_ticket = DR.Item("old_ticket")
		m_auto_assigns = DR.Item("auto_assigns")
		m_duedate = DR.Item("duedate")
		m_caller = DR.Item("caller")
		m_caller_phone = DR.Item("caller_phone")
		m_company = DR.Item("company")
		m_donefor = DR.Item("donefor")
		m_state = DR.Item("state")
		m_county = DR.Item("county")
		m_place = DR.Item("place")
		m_subdivision = DR.Item("subdivision")
		m_address = DR.Item("address")
		m_street = DR.Item("street")
		m_intersection = DR.Item("intersection")
		m_cross1 = DR.Item("cross1")
		m_cross2 = DR.Item("cross2")
		m_location = DR.Item("location")
		m_work_date = DR.Item("work_date")
		m_work_type = DR.Item("work_type")
		m_hours_notice = DR.Item("hours_notice")
		m_legal = DR.Item("legal")
		m_exp = DR.Item("exp")
		m_boring = DR.Item("boring")
		m_meet = DR.Item("meet")
		m_extended_job = DR.Item("extended_job")
		m_uob = DR.Item("uob")
		m_lat_min = DR.Item("lat_min")
		m_long_min = DR.Item("long_min")
		m_lat_max = DR.Item("lat_max")
		m_long_max = DR.Item("long_max")
		' The conversion to Integer rounds a fractional column value with banker's rounding, e.g.
		' 2.5 becomes 2 and 3.5 becomes 4, instead of raising an error.
		m_grid_count = DR.Item("grid_count")
		' The conversion to Boolean also accepts numeric columns: 0 becomes False and any nonzero
		' value becomes True. The same holds for each prop_ column below.
		m_geocoded = DR.Item("geocoded")
		m_geo_lat = DR.Item("geo_lat")
		m_geo_long = DR.Item("geo_long")
		m_geo_grid = DR.Item("geo_grid")
		m_prop_update = DR.Item("prop_update")
		m_prop_emer = DR.Item("prop_emer")
		m_prop_short = DR.Item("prop_short")
		m_prop_rush = DR.Item("prop_rush")
		m_prop_late = DR.Item("prop_late")
		m_prop_damage = DR.Item("prop_damage")
		m_prop_cancel = DR.Item("prop_cancel")
		' This is the last read. If any earlier column throws, the fields before it have already
		' been overwritten, so the instance is left partly updated rather than unchanged.
		m_sys_id = DR.Item("sys_id")
	End Sub
	
	'************************************************************************************************
	' rutine Reset()
	' Rest all values to defaults
	' Requires: none
	' Modifies: all
	' Returns: none
	'************************************************************************************************
	Public Sub Reset()
		' Integers and decimals go to zero, booleans to False and strings to empty text, which
		' keeps every SQL builder from failing on a .Replace call.
		m_id = 0
		m_cid = 0
		m_tid = 0
		m_center_id = 0
		m_center = ""
		' Every DateTime field gets the same fixed placeholder at midnight rather than
		' DateTime.MinValue. Through the "s" pattern it is written with a T00:00:00 time part.
		m_received = New DateTime(1990, 1, 1, 0, 0, 0)
		m_seq_num = ""
		m_seq_date = New DateTime(1990, 1, 1, 0, 0, 0)
		m_ticket = ""
		m_revision = ""
		m_type = ""
		m_priority = ""
		m_ticket_date = New DateTime(1990, 1, 1, 0, 0, 0)
		m_members = ""
		m_old_ticket = ""
		m_auto_assigns = ""
		m_duedate = New DateTime(1990, 1, 1, 0, 0, 0)
		m_caller = ""
		m_caller_phone = ""
		m_company = ""
		m_donefor = ""
		m_state = ""
		m_county = ""
		m_place = ""
		m_subdivision = ""
		m_address = ""
		m_street = ""
		m_intersection = ""
		m_cross1 = ""
		m_cross2 = ""
		m_location = ""
		m_work_date = New DateTime(1990, 1, 1, 0, 0, 0)
		m_work_type = ""
		m_hours_notice = 0
		m_legal = ""
		m_exp = ""
		m_boring = ""
		m_meet = ""
		m_extended_job = ""
		m_uob = ""
		m_lat_min = 0
		m_long_min = 0
		m_lat_max = 0
		m_long_max = 0
		m_grid_count = 0
		' Reset leaves m_geocoded False with zero coordinates and an empty grid, but the class
		' enforces no link between the flag and the geo values at any other time.
		m_geocoded = False
		m_geo_lat = 0
		m_geo_long = 0
		m_geo_grid = ""
		m_prop_update = False
		m_prop_emer = False
		m_prop_short = False
		m_prop_rush = False
		m_prop_late = False
		m_prop_damage = False
		m_prop_cancel = False
		' A single space, not empty text, so a reset instance is written to SQL as a quoted single
		' space and differs from an instance holding an empty m_sys_id.
		m_sys_id = " "
	End Sub

#End Region

#Region " Methods "

	'************************************************************************************************
	' function Identical()
	' This function checks if a CTickets object is identical to this one
	' Requires: CTickets object for compare
	' Modifies: none
	' Returns: true if identical, false if not
	'************************************************************************************************
	Public Function Identical(ByRef T As CTickets) As Boolean
		' ID
		If m_id <> T.m_id Then Return False
		' CID
		If m_cid <> T.m_cid Then Return False
		' TID
		If m_tid <> T.m_tid Then Return False
		' CENTER_ID
		If m_center_id <> T.m_center_id Then Return False
		' CENTER
		If m_center <> T.m_center Then Return False
		' RECEIVED
		If m_received <> T.m_received Then Return False
		' SEQ_NUM
		If m_seq_num <> T.m_seq_num Then Return False
		' SEQ_DATE
		If m_seq_date <> T.m_seq_date Then Return False
		' TICKET
		If m_ticket <> T.m_ticket Then Return False
		' REVISION
		If m_revision <> T.m_revision Then Return False
		' TYPE
		If m_type <> T.m_type Then Return False
		' PRIORITY
		If m_priority <> T.m_priority Then Return False
		' TICKET_DATE
		If m_ticket_date <> T.m_ticket_date Then Return False
		' MEMBERS
		If m_members <> T.m_members Then Return False
		' OLD_TICKET
		If m_old_ticket <> T.m_old_ticket Then Return False
		' AUTO_ASSIGNS
		If m_auto_assigns <> T.m_auto_assigns Then Return False
		' DUEDATE
		If m_duedate <> T.m_duedate Then Return False
		' CALLER
		If m_caller <> T.m_caller Then Return False
		' CALLER_PHONE
		If m_caller_phone <> T.m_caller_phone Then Return False
		' COMPANY
		If m_company <> T.m_company Then Return False
		' DONEFOR
		If m_donefor <> T.m_donefor Then Return False
		' STATE
		If m_state <> T.m_state Then Return False
		' COUNTY
		If m_county <> T.m_county Then Return False
		' PLACE
		If m_place <> T.m_place Then Return False
		' SUBDIVISION
		If m_subdivision <> T.m_subdivision Then Return False
		' ADDRESS
		If m_address <> T.m_address Then Return False
		' STREET
		If m_street <> T.m_street Then Return False
		' INTERSECTION
		If m_intersection <> T.m_intersection Then Return False
		' CROSS1
		If m_cross1 <> T.m_cross1 Then Return False
		' CROSS2
		If m_cross2 <> T.m_cross2 Then Return False
		' LOCATION
		If m_location <> T.m_location Then Return False
		' WORK_DATE
		If m_work_date <> T.m_work_date Then Return False
		' WORK_TYPE
		If m_work_type <> T.m_work_type Then Return False
		' HOURS_NOTICE
		If m_hours_notice <> T.m_hours_notice Then Return False
		' LEGAL
		If m_legal <> T.m_legal Then Return False
		' EXP
		If m_exp <> T.m_exp Then Return False
		' BORING
		If m_boring <> T.m_boring Then Return False
		' MEET
		If m_meet <> T.m_meet Then Return False
		' EXTENDED_JOB
		If m_extended_job <> T.m_extended_job Then Return False
		' UOB
		If m_uob <> T.m_uob Then Return False
		' LAT_MIN
		If m_lat_min <> T.m_lat_min Then Return False
		' LONG_MIN
		If m_long_min <> T.m_long_min Then Return False
		' LAT_MAX
		If m_lat_max <> T.m_lat_max Then Return False
		' LONG_MAX
		If m_long_max <> T.m_long_max Then Return False
		' GRID_COUNT
		If m_grid_count <> T.m_grid_count Then Return False
		' GEOCODED
		If m_geocoded <> T.m_geocoded Then Return False
		' GEO_LAT
		If m_geo_lat <> T.m_geo_lat Then Return False
		' GEO_LONG
		If m_geo_long <> T.m_geo_long Then Return False
		' GEO_GRID
		If m_geo_grid <> T.m_geo_grid Then Return False
		' PROP_UPDATE
		If m_prop_update <> T.m_prop_update Then Return False
		' PROP_EMER
		If m_prop_emer <> T.m_prop_emer Then Return False
		' PROP_SHORT
		If m_prop_short <> T.m_prop_short Then Return False
		' PROP_RUSH
		If m_prop_rush <> T.m_prop_rush Then Return False
		' PROP_LATE
		If m_prop_late <> T.m_prop_late Then Return False
		' PROP_DAMAGE
		If m_prop_damage <> T.m_prop_damage Then Return False
		' PROP_CANCEL
		If m_prop_cancel <> T.m_prop_cancel Then Return False
		' SYS_ID
		If m_sys_id <> T.m_sys_id Then Return False
		' Reached only when every field matches. Checks stop at the first difference, so their
		' order affects speed but not the result. String tests use VB's <> operator: under the
		' default Option Compare Binary it is case-sensitive and treats Nothing and empty text as
		' equal. DateTime tests compare ticks only, so values differing only in Kind count as
		' equal. m_id is compared too, so two records with the same content under different ids
		' are not Identical. T must not be Nothing.
		Return True
	End Function

	'************************************************************************************************
	' function GET_SQL_VALUES()
	' Builds a VALUES string for an sql statement
	' from the object variables (optionally includes ID)
	' Requires: bIncludeID
	' Modifies: none
	' Returns: string
	'************************************************************************************************
	Function GET_SQL_VALUES(ByVal bIncludeID As Boolean) _
	As String
		' Builds one comma-separated list of literals in declaration order. For example, with cid
		' 5, tid 7, center_id 2 and center A'B, and without the id, the text starts 5,7,2,'A''B',.
		' The 4096 capacity is only a starting size, and the builder grows as needed.
		Dim sb As New System.Text.StringBuilder(4096)

		' With bIncludeID True the text equals GET_SQL_VALUES_FOR_UPDATE, and with False it equals
		' GET_SQL_VALUES_FOR_INSERT, field for field.
		If bIncludeID Then
			' The builder is always empty here, so this guard never adds a comma. It only keeps
			' every field block in the same two-line shape.
			If sb.Length > 0 Then sb.Append(",")
			sb.AppendFormat("{0}", m_id)
		End If
		' When bIncludeID is False the builder is still empty here, so m_cid becomes the first
		' value with no leading comma. When it is True, a comma follows the id. This is why the
		' list never starts or ends with a comma.
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_cid)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_tid)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_center_id)
		If sb.Length > 0 Then sb.Append(",")
		' Doubling each single quote keeps the text inside its literal: a center of A'B is written
		' 'A''B'. Only single quotes are changed, and the field must not be Nothing or .Replace
		' throws.
		sb.AppendFormat("'{0}'", m_center.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		' "s" is the sortable ISO 8601 pattern: 2004-03-05 14:07:45 becomes 2004-03-05T14:07:45,
		' seconds kept and the same text under any culture.
		sb.AppendFormat("'{0}'", m_received.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_seq_num.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_seq_date.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_ticket.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_revision.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_type.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_priority.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_ticket_date.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_members.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_old_ticket.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_auto_assigns.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_duedate.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_caller.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_caller_phone.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_company.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_donefor.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_state.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_county.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_place.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_subdivision.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_address.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_street.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_intersection.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_cross1.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_cross2.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_location.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_work_date.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_work_type.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		' Written unquoted as plain digits, e.g. 48 gives 48, unlike the quoted text fields around
		' it.
		sb.AppendFormat("{0}", m_hours_notice)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_legal.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_exp.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_boring.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_meet.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_extended_job.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_uob.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		' Decimal values are written unquoted with invariant formatting, so the decimal
		' separator is always a period.
		sb.AppendFormat("{0}", m_lat_min.ToString(System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_long_min.ToString(System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_lat_max.ToString(System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_long_max.ToString(System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		' Unquoted like the other integers, so the value count stays the same whatever the number.
		sb.AppendFormat("{0}", m_grid_count)
		If sb.Length > 0 Then sb.Append(",")
		' IIf returns Object, so the boxed 1 or 0 is formatted as a bare digit. Both branches are
		' constants, so IIf evaluating both of them has no effect here.
		sb.AppendFormat("{0}", IIf(m_geocoded, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_geo_lat.ToString(System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_geo_long.ToString(System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		' The only quoted text value among the geographic fields, so it is escaped like the other
		' strings.
		sb.AppendFormat("'{0}'", m_geo_grid.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_update, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_emer, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_short, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_rush, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_late, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_damage, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_cancel, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		' Closes the list with no trailing comma. After Reset it is written as a quoted single
		' space.
		sb.AppendFormat("'{0}'", m_sys_id.Replace("'", "''"))
		' Returns only the inner value list, with no parentheses or statement text around it; the
		' caller supplies both.
		Return sb.ToString
	End Function

	'************************************************************************************************
	' function GET_SQL_VALUES_FOR_INSERT()
	' Builds a VALUES string for an sql statement
	' from the object variables (for use in INSERT)
	' Requires: 
	' Modifies: none
	' Returns: string
	'************************************************************************************************
	Function GET_SQL_VALUES_FOR_INSERT() _
	As String
		' Produces exactly the text of GET_SQL_VALUES(False): it starts at m_cid and leaves out
		' m_id. A statement using it must list the same columns in the same order, with none for
		' m_id.
		Dim sb As New System.Text.StringBuilder(4096)

		' The builder is empty at this point, so no comma goes before m_cid.
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_cid)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_tid)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_center_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_center.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_received.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_seq_num.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_seq_date.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_ticket.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_revision.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_type.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_priority.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_ticket_date.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_members.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_old_ticket.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_auto_assigns.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_duedate.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_caller.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_caller_phone.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_company.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_donefor.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_state.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_county.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_place.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_subdivision.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_address.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_street.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_intersection.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_cross1.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_cross2.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_location.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_work_date.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_work_type.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_hours_notice)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_legal.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_exp.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_boring.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_meet.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_extended_job.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_uob.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_lat_min.ToString(System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_long_min.ToString(System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_lat_max.ToString(System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_long_max.ToString(System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_grid_count)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_geocoded, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_geo_lat.ToString(System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_geo_long.ToString(System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_geo_grid.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_update, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_emer, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_short, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_rush, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_late, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_damage, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_cancel, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_sys_id.Replace("'", "''"))
		' Any field added to the class must go at the same position here, in GET_SQL_VALUES and in
		' GET_SQL_VALUES_FOR_UPDATE, or the value counts of the three will stop matching.
		Return sb.ToString
	End Function

	'************************************************************************************************
	' function GET_SQL_VALUES_FOR_UPDATE()
	' Builds a VALUES string for an sql statement
	' from the object variables (for use in UPDATE)
	' Requires: 
	' Modifies: none
	' Returns: string
	'************************************************************************************************
	Function GET_SQL_VALUES_FOR_UPDATE() _
	As String
		' Produces the same text as GET_SQL_VALUES(True): m_id first, then every other field. It
		' is a plain value list, not column = value pairs, so the caller must pair each value with
		' its column by position.
		Dim sb As New System.Text.StringBuilder(4096)

		' The builder is empty, so m_id is written with no leading comma.
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_cid)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_tid)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_center_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_center.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_received.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_seq_num.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_seq_date.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_ticket.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_revision.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_type.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_priority.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_ticket_date.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_members.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_old_ticket.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_auto_assigns.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_duedate.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_caller.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_caller_phone.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_company.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_donefor.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_state.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_county.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_place.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_subdivision.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_address.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_street.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_intersection.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_cross1.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_cross2.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_location.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_work_date.ToString("s", System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_work_type.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_hours_notice)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_legal.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_exp.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_boring.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_meet.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_extended_job.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_uob.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_lat_min.ToString(System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_long_min.ToString(System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_lat_max.ToString(System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_long_max.ToString(System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_grid_count)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_geocoded, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_geo_lat.ToString(System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_geo_long.ToString(System.Globalization.CultureInfo.InvariantCulture))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_geo_grid.Replace("'", "''"))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_update, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_emer, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_short, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_rush, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_late, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_damage, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", IIf(m_prop_cancel, 1, 0))
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("'{0}'", m_sys_id.Replace("'", "''"))
		Return sb.ToString
	End Function

	'************************************************************************************************
	' function GET_SQL_VALUES_FOR_DELETE()
	' Builds a VALUES string for an sql statement
	' from the object variables (for use in DELETE)
	' Requires: 
	' Modifies: none
	' Returns: string
	'************************************************************************************************
	Function GET_SQL_VALUES_FOR_DELETE() _
	As String
		' Emits only the four integer key fields. For example, id 12, cid 5, tid 7 and center_id 2
		' give 12,5,7,2. All four are unquoted integers, so no escaping is needed.
		Dim sb As New System.Text.StringBuilder(4096)

		' As in the other builders, this first guard never fires, because the builder starts
		' empty.
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_id)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_cid)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_tid)
		If sb.Length > 0 Then sb.Append(",")
		sb.AppendFormat("{0}", m_center_id)
		' The result always holds exactly four values separated by three commas, whatever the
		' string and date fields contain.
		Return sb.ToString
	End Function


#End Region

End Class
