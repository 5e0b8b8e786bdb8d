' Parses a boolean filter over named attributes, such as NAME="A" & (POP>=1000 | -KIND~"R*"), and
' evaluates it against map layer rows. The string constructor first tokenizes the upper-cased
' query into a queue that ends in an eos token. It then builds a tree by recursive descent, where
' every node is itself an interp_engine0, and collapses the wrapper op_left nodes. On the first
' eval, each term node resolves its attribute name to a column index through setattribindexes and
' keeps it. Later evals walk the tree per row using those cached indexes.
Option Strict On
Option Explicit On
Namespace PolyMap
Public Class interp_engine0
  Public parse_success As Boolean
  Public errors As String
  ''' <summary>
  ''' op_left is a wrapper that only delegates to left. op_term is a leaf comparison. op_not uses
  ''' only left. op_and and op_or use both left and right.
  ''' </summary>
  Public Enum IE_logical_op
    op_left = 0
    op_and
    op_or
    op_not
    op_term
  End Enum
  Public Enum ie_relop
    LT = 0
    LE
    EQ
    NE
    GT
    GE
    LK
  End Enum
  ''' <summary>
  ''' A term token carries a whole comparison: attribute, operator and value. The parser therefore
  ''' never sees relational operators as separate tokens.
  ''' </summary>
  Private Structure token
    Public Enum tokentype
      lpar = 0
      rpar
      land
      lor
      lnot
      term
      eos
    End Enum
    Public type As tokentype
    Public attrib As String
    Public rop As ie_relop
    Public numeric As Boolean
    Public value As String
  End Structure
  Public logical_op As IE_logical_op
  Public left As interp_engine0
  Public right As interp_engine0
  Public attribname As String
  Public relop As ie_relop
  Public relopnumeric As Boolean
  Public value As String
  ''' <summary>
  ''' Holds -1 when the attribute name was not found.
  ''' </summary>
  Public attribindx As Integer
  Public attribindexesset As Boolean = False
  ''' <summary>
  ''' Child nodes are built through this constructor, so they start with parse_success False.
  ''' setattribindexes sets it True on every node it visits, which lets eval recurse into children
  ''' without throwing.
  ''' </summary>
  Public Sub New()
    parse_success = False
    errors = "No query provided during new"
  End Sub
  ''' <summary>
  ''' Tokenizing problems throw, such as a bad character, an unclosed quote or a missing operator.
  ''' Grammar problems only leave parse_success False. An empty query yields just eos, so parseT
  ''' fails.
  ''' </summary>
  Public Sub New(ByVal query As String)
    Dim q As New Queue
    If Not tokenize(q, query) Then Throw New Exception("cannot tokenize query")
    ' The eos token is never dequeued, so Peek never meets an empty queue. Requiring eos here
    ' makes leftovers fail, as in "A=1 )".
    Me.parse_success = parse(q) AndAlso CType(q.Peek, token).type = token.tokentype.eos
    If parse_success Then scrublefttypenodes()
  End Sub
  ''' <summary>
  ''' Grammar E := T A. This node first becomes an op_left wrapper around its first operand, and
  ''' parseA may overwrite that with op_and or op_or.
  ''' </summary>
  Private Function parse(ByRef q As Queue) As Boolean
    logical_op = IE_logical_op.op_left
    left = New interp_engine0
    If Not left.parseT(q) Then Return False
    If Not parseA(q) Then Return False
    Return True
  End Function
  ''' <summary>
  ''' For "(", the group is parsed into this same node. For "-", the operand is a whole expression
  ''' up to the closing parenthesis or the end, so "-A=1 &amp; B=2" negates both terms.
  ''' </summary>
  Private Function parseT(ByRef q As Queue) As Boolean
    Select Case CType(q.Peek, token).type
      Case token.tokentype.lpar
        q.Dequeue()
        If Not parse(q) Then Return False
        If CType(q.Peek, token).type <> token.tokentype.rpar Then Return False
        q.Dequeue()
        Return True
      Case token.tokentype.lnot
        logical_op = IE_logical_op.op_not
        left = New interp_engine0
        q.Dequeue()
        If Not left.parse(q) Then Return False
        Return True
      Case token.tokentype.term
        logical_op = IE_logical_op.op_term
        attribname = CType(q.Peek, token).attrib
        relop = CType(q.Peek, token).rop
        value = CType(q.Peek, token).value
        relopnumeric = CType(q.Peek, token).numeric
        q.Dequeue()
        Return True
      Case Else
        Return False
    End Select
  End Function
  ''' <summary>
  ''' Right-recursive with no precedence between operators: "A=1 &amp; B=2 | C=3" becomes A=1 &amp;
  ''' (B=2 | C=3). Each operator takes the next operand and chains the rest into a new right node.
  ''' </summary>
  Private Function parseA(ByRef q As Queue) As Boolean
    If CType(q.Peek, token).type = token.tokentype.land Or _
     CType(q.Peek, token).type = token.tokentype.lor Then
      If CType(q.Peek, token).type = token.tokentype.land Then
        logical_op = IE_logical_op.op_and
      Else
        logical_op = IE_logical_op.op_or
      End If
      q.Dequeue()
      right = New interp_engine0
      right.logical_op = IE_logical_op.op_left
      right.left = New interp_engine0
      If Not right.left.parseT(q) Then Return False
      If Not right.parseA(q) Then Return False
    End If
    Return True
  End Function
  ''' <summary>
  ''' Skips op_left chains under this node, so operator nodes point straight at terms or operators.
  ''' Example: "((A=1))" builds root, two wrappers, then the term, and ends as root then term. The
  ''' root itself may stay op_left, and eval and print handle that by delegation.
  ''' </summary>
  Private Sub scrublefttypenodes()
    If logical_op <> IE_logical_op.op_term Then
      Do While left.logical_op = IE_logical_op.op_left : left = left.left : Loop
      left.scrublefttypenodes()
      If logical_op = IE_logical_op.op_and Or logical_op = IE_logical_op.op_or Then
        Do While right.logical_op = IE_logical_op.op_left : right = right.left : Loop
        right.scrublefttypenodes()
      End If
    End If
  End Sub
  ''' <summary>
  ''' Wraps every node in " ( " and " ) ". Values are written without their quotes.
  ''' </summary>
  Public Function print() As String
    print = " ( "
    Select Case logical_op
      Case IE_logical_op.op_term
        print &= attribname
        Select Case relop
          Case ie_relop.EQ : print &= "="
          Case ie_relop.GE : print &= ">="
          Case ie_relop.GT : print &= ">"
          Case ie_relop.LE : print &= "<="
          Case ie_relop.LK : print &= " ~ "
          Case ie_relop.LT : print &= "<"
          Case ie_relop.NE : print &= "<>"
        End Select
        print &= value
      Case IE_logical_op.op_and
        print &= left.print & " & "
        print &= right.print
      Case IE_logical_op.op_or
        print &= left.print & " | "
        print &= right.print
      Case IE_logical_op.op_not
        print &= "- " & left.print
      Case IE_logical_op.op_left
        print &= left.print
    End Select
    print &= " ) "
  End Function
  ''' <summary>
  ''' Uses And rather than AndAlso, so every term is resolved even after one attribute is missing.
  ''' Returns True only when all names were found.
  ''' </summary>
  Public Function setattribindexes(ByRef sf As MapLayerReaderForwardFast) As Boolean
    parse_success = True
    Select Case logical_op
      Case IE_logical_op.op_term
        attribindx = sf.getattribcol(attribname)
        attribindexesset = attribindx > -1
        Return attribindexesset
      Case IE_logical_op.op_and, IE_logical_op.op_or
        attribindexesset = left.setattribindexes(sf) And right.setattribindexes(sf)
        Return attribindexesset
      Case IE_logical_op.op_left, IE_logical_op.op_not
        attribindexesset = left.setattribindexes(sf)
        Return attribindexesset
    End Select
  End Function
  ''' <summary>
  ''' Works the same way as the overload above, but looks names up with FindAttribIndex on the layer
  ''' structure.
  ''' </summary>
  Public Function setattribindexes(ByRef mls As MapLayerStructure) As Boolean
    parse_success = True
    Select Case logical_op
      Case IE_logical_op.op_term
        attribindx = mls.FindAttribIndex(attribname)
        attribindexesset = attribindx > -1
        Return attribindexesset
      Case IE_logical_op.op_and, IE_logical_op.op_or
        attribindexesset = left.setattribindexes(mls) And right.setattribindexes(mls)
        Return attribindexesset
      Case IE_logical_op.op_left, IE_logical_op.op_not
        attribindexesset = left.setattribindexes(mls)
        Return attribindexesset
    End Select
  End Function
  ''' <summary>
  ''' Index lookup happens once, at the first call on the root. After that, every node keeps the
  ''' column positions of that first reader.
  ''' </summary>
  Public Function eval(ByRef sf As MapLayerReaderForwardFast, ByVal row As Integer) As Boolean
    If Not parse_success Then Throw New Exception("Can not evaluate because parse failed")
    If Not attribindexesset Then
      If setattribindexes(sf) Then
        attribindexesset = True
      Else
        Throw New Exception("Unable to find all attributes used: " & errors)
      End If
    End If
    Select Case logical_op
      Case IE_logical_op.op_term
        ' Numeric comparison applies only to an unquoted numeric value against an "N" field.
        ' Example: a row holding "950" with POP>=1000 gives 950 >= 1000, False, whereas comparing
        ' as text would give "950" >= "1000", True. A non-numeric cell makes CDbl throw.
        If relopnumeric AndAlso sf.attribtype(attribindx) = "N"c Then
          Select Case relop
            Case ie_relop.EQ : Return CDbl(sf.attrib(row, attribindx)) = CDbl(value)
            Case ie_relop.GE : Return CDbl(sf.attrib(row, attribindx)) >= CDbl(value)
            Case ie_relop.GT : Return CDbl(sf.attrib(row, attribindx)) > CDbl(value)
            Case ie_relop.LE : Return CDbl(sf.attrib(row, attribindx)) <= CDbl(value)
            Case ie_relop.LK : Return sf.attrib(row, attribindx) Like value
            Case ie_relop.LT : Return CDbl(sf.attrib(row, attribindx)) < CDbl(value)
            Case ie_relop.NE : Return CDbl(sf.attrib(row, attribindx)) <> CDbl(value)
            Case Else : Throw New Exception("un-evaluatable numeric relop")
          End Select
        End If
        ' Quoted values and non-"N" fields are compared as strings. The query value was
        ' upper-cased by tokenize, so lower-case row text is compared against upper-case query
        ' text.
        Select Case relop
          Case ie_relop.EQ : Return sf.attrib(row, attribindx) = value
          Case ie_relop.GE : Return sf.attrib(row, attribindx) >= value
          Case ie_relop.GT : Return sf.attrib(row, attribindx) > value
          Case ie_relop.LE : Return sf.attrib(row, attribindx) <= value
          Case ie_relop.LK : Return sf.attrib(row, attribindx) Like value
          Case ie_relop.LT : Return sf.attrib(row, attribindx) < value
          Case ie_relop.NE : Return sf.attrib(row, attribindx) <> value
          Case Else : Throw New Exception("un-evaluatable string relop")
        End Select
      Case IE_logical_op.op_and
        If Not left.eval(sf, row) Then Return False
        If Not right.eval(sf, row) Then Return False
        Return True
      Case IE_logical_op.op_or
        ' The right side is evaluated only when the left side is False.
        If Not left.eval(sf, row) AndAlso Not right.eval(sf, row) Then Return False
        Return True
      Case IE_logical_op.op_left
        Return left.eval(sf, row)
      Case IE_logical_op.op_not
        Return Not left.eval(sf, row)
      Case Else
        Throw New Exception("un-evaluatable logop")
    End Select
  End Function
  ''' <summary>
  ''' attribs must follow the field order of mls, because each term indexes the array with its
  ''' resolved field position.
  ''' </summary>
  Public Function eval(ByRef mls As MapLayerStructure, ByVal attribs() As String) As Boolean
    If Not parse_success Then Throw New Exception("Can not evaluate because parse failed")
    If Not attribindexesset Then
      If setattribindexes(mls) Then
        attribindexesset = True
      Else
        Throw New Exception("Unable to find all attributes used: " & errors)
      End If
    End If
    Select Case logical_op
      Case IE_logical_op.op_term
        If relopnumeric AndAlso mls.fields(attribindx).fieldtyp = "N"c Then
          Select Case relop
            Case ie_relop.EQ : Return CDbl(attribs(attribindx)) = CDbl(value)
            Case ie_relop.GE : Return CDbl(attribs(attribindx)) >= CDbl(value)
            Case ie_relop.GT : Return CDbl(attribs(attribindx)) > CDbl(value)
            Case ie_relop.LE : Return CDbl(attribs(attribindx)) <= CDbl(value)
            Case ie_relop.LK : Return attribs(attribindx) Like value
            Case ie_relop.LT : Return CDbl(attribs(attribindx)) < CDbl(value)
            Case ie_relop.NE : Return CDbl(attribs(attribindx)) <> CDbl(value)
            Case Else : Throw New Exception("un-evaluatable numeric relop")
          End Select
        End If
        Select Case relop
          Case ie_relop.EQ : Return attribs(attribindx) = value
          Case ie_relop.GE : Return attribs(attribindx) >= value
          Case ie_relop.GT : Return attribs(attribindx) > value
          Case ie_relop.LE : Return attribs(attribindx) <= value
          Case ie_relop.LK : Return attribs(attribindx) Like value
          Case ie_relop.LT : Return attribs(attribindx) < value
          Case ie_relop.NE : Return attribs(attribindx) <> value
          Case Else : Throw New Exception("un-evaluatable string relop")
        End Select
      Case IE_logical_op.op_and
        If Not left.eval(mls, attribs) Then Return False
        If Not right.eval(mls, attribs) Then Return False
        Return True
      Case IE_logical_op.op_or
        If Not left.eval(mls, attribs) AndAlso Not right.eval(mls, attribs) Then Return False
        Return True
      Case IE_logical_op.op_left
        Return left.eval(mls, attribs)
      Case IE_logical_op.op_not
        Return Not left.eval(mls, attribs)
      Case Else
        Throw New Exception("un-evaluatable logop")
    End Select
  End Function
  ''' <summary>
  ''' Upper-cases the whole query first, so attribute names are looked up in upper case. Errors are
  ''' thrown rather than reported through the return value.
  ''' </summary>
  Private Function tokenize(ByRef q As Queue, ByVal s As String) As Boolean
    Dim i As Integer = 0
    s = s.ToUpper()
    parse_over_spaces(s, i)
    While i < s.Length
      Dim t As New token
      Dim tstr As String = s.Substring(i, 1)
      If tstr = "(" Then
        t.type = token.tokentype.lpar
        i += 1
      ElseIf tstr = ")" Then
        t.type = token.tokentype.rpar
        i += 1
      ElseIf tstr = "&" Then
        t.type = token.tokentype.land
        i += 1
      ElseIf tstr = "|" Then
        t.type = token.tokentype.lor
        i += 1
      ElseIf tstr = "-" Then
        t.type = token.tokentype.lnot
        i += 1
      ElseIf tstr = """" Then
        t.type = token.tokentype.term
        parsequotedstring(s, i, t.attrib)
        parse_over_spaces(s, i)
        If i = s.Length Then Throw New Exception("unexpected end of query")
        parse_relop(s, i, t.rop)
        parse_over_spaces(s, i)
        If i = s.Length Then Throw New Exception("unexpected end of query")
        If s.Substring(i, 1) = """" Then
          parsequotedstring(s, i, t.value)
        Else
          parse_unquoted_string(s, i, t.value)
          ' Only unquoted values can be numeric, so a quoted "5" is always compared as text.
          t.numeric = IsNumeric(t.value)
        End If
      ElseIf (tstr >= "0" AndAlso tstr <= "9") OrElse (tstr >= "A" AndAlso tstr <= "Z") OrElse (tstr >= "a" AndAlso tstr <= "z") Then
        t.type = token.tokentype.term
        parse_unquoted_string(s, i, t.attrib)
        parse_over_spaces(s, i)
        If i = s.Length Then Throw New Exception("unexpected end of query")
        parse_relop(s, i, t.rop)
        parse_over_spaces(s, i)
        If i = s.Length Then Throw New Exception("unexpected end of query")
        If s.Substring(i, 1) = """" Then
          parsequotedstring(s, i, t.value)
        Else
          parse_unquoted_string(s, i, t.value)
          t.numeric = IsNumeric(t.value)
        End If
        parse_over_spaces(s, i)
      Else
        Throw New Exception("unexpected character " & s.Substring(i, 1))
      End If
      parse_over_spaces(s, i)
      q.Enqueue(t)
    End While
    Dim tt As New token
    tt.type = token.tokentype.eos
    q.Enqueue(tt)
    Return True
  End Function
  ''' <summary>
  ''' Expects i on the opening quote and gives no way to escape a quote. Example: with "AB"=1 and
  ''' i=0, q becomes AB and i becomes 4.
  ''' </summary>
  Private Sub parsequotedstring(ByVal s As String, ByRef i As Integer, ByRef q As String)
    i += 1
    Dim ii As Integer = s.IndexOf(""""c, i)
    If ii = -1 Then Throw New Exception("unclosed string")
    q = s.Substring(i, ii - i)
    i = ii + 1
  End Sub
  ''' <summary>
  ''' Two-character operators take one extra character: for "&lt;&gt;5", NE is chosen and i moves
  ''' past both characters to the 5. Each operator that is not recognised throws, with its position.
  ''' </summary>
  Private Sub parse_relop(ByVal s As String, ByRef i As Integer, ByRef rop As ie_relop)
    Dim c1 As String = s.Substring(i, 1)
    If c1 = "~" Then
      rop = ie_relop.LK
    ElseIf c1 = "=" Then
      rop = ie_relop.EQ
    ElseIf c1 = "<" Then
      If i + 1 = s.Length Then
        rop = ie_relop.LT
      Else
        Dim c2 As String = s.Substring(i + 1, 1)
        If c2 = "=" Then
          rop = ie_relop.LE : i += 1
        ElseIf c2 = ">" Then
          rop = ie_relop.NE : i += 1
        Else
          rop = ie_relop.LT
        End If
      End If
    ElseIf c1 = ">" Then
      If i + 1 < s.Length AndAlso s.Substring(i + 1, 1) = "=" Then
        rop = ie_relop.GE : i += 1
      Else
        rop = ie_relop.GT
      End If
    Else
      Throw New Exception("expected comparison operator at " & i)
    End If
    i += 1
  End Sub
  ''' <summary>
  ''' Skips only the space character, so a tab reaches the unexpected-character error in tokenize.
  ''' </summary>
  Private Sub parse_over_spaces(ByVal s As String, ByRef i As Integer)
    While i < s.Length AndAlso s.Substring(i, 1) = " " : i += 1 : End While
  End Sub
  ''' <summary>
  ''' Takes the first character without checking it, which keeps a leading "-" in values like
  ''' "-12.5". After that it continues over letters, digits, "-" and ".". A "+" ends the word,
  ''' because it sits at index 0 in "+-." and IndexOf must be above 0.
  ''' </summary>
  Private Sub parse_unquoted_string(ByVal s As String, ByRef i As Integer, ByRef q As String)
    Dim ii As Integer = i + 1
    While ii < s.Length AndAlso ((s.Substring(ii, 1) >= "0" And s.Substring(ii, 1) <= "9") Or _
                                 (s.Substring(ii, 1) >= "a" And s.Substring(ii, 1) <= "z") Or _
                                 (s.Substring(ii, 1) >= "A" And s.Substring(ii, 1) <= "Z") Or _
                                 "+-.".IndexOf(s.Substring(ii, 1)) > 0)
      ii += 1
    End While
    q = s.Substring(i, ii - i)
    i = ii
  End Sub
End Class
End Namespace
