Imports System.Reflection
Imports System.Threading

' Maps and the grid editor: the grid post against the server stand-in, the zoom
' level menu of the main map, and the choice among several tickets under one map click.
Public Class MapTests
    Implements IClassFixture(Of LanletraServerFixture)

    Private Const NonPublic As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
    Private ReadOnly m_Server As LanletraServerFixture

    Public Sub New(ByVal server As LanletraServerFixture)
        m_Server = server
    End Sub

    Private Shared Function Grid(ByVal szGrid As String, ByVal szMember As String, ByVal bAdd As Boolean) As CGrid
        Dim G As New CGrid With {.m_grid = szGrid, .m_member_code = szMember, .m_weight = 10}
        G.Modified = True
        If bAdd Then G.NewGrid = True Else G.Deleted = True
        Return G
    End Function

    Private Shared Function Grids(ByVal A As AppData, ByVal szProc As String, ByVal szOwner As String) As String
        Dim szError As String = ""
        Dim ds As DataSet = A.LANLETRA_GetDataSet(String.Format("EXEC {0} {1},'{2}','08','901'", szProc, A.CID, szOwner), False, szError)
        Return String.Join(",", ds.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("grid"))).ToArray())
    End Function

    Private Shared Function Post(ByVal P As FormAssignmentPostParam, ByVal updates As List(Of Integer)) As Boolean
        Dim T As New FormAssignmentGridPolyPostThread
        Dim done As New ManualResetEvent(False)
        AddHandler T.StatusUpdate, Sub(n) updates.Add(n)
        AddHandler T.Stopped, Sub(b) done.Set()
        T.Start(P)
        Assert.True(done.WaitOne(30000))
        Return P.m_bSuccess
    End Function

    ' Save in the grid editor: the post dialog runs the thread, which sends the added and removed
    ' grids of a local area; the area's grids change.
    <Fact>
    Public Sub AreaGridSelectionsArePosted()
        Dim A As AppData = m_Server.Connect("admin", "Admin#1")
        Assert.Equal("G0102", Grids(A, "WTM_GET_AreaAssignGrids", "2"))
        Dim P As New FormAssignmentPostParam(AssignmentEditTarget.AreaAssign, A.CID, "08", "901", A)
        P.m_nAreaID = 2
        P.m_GRIDS = New ArrayList From {Grid("G0505", "EXGAS01", True), Grid("G0102", "EXGAS01", False)}
        Using dlg As New FormAssignmentGridPolyPost
            dlg.m_PARAM = P
            Assert.Equal(DialogResult.OK, dlg.ShowDialog())
        End Using
        Assert.Equal("G0505", Grids(A, "WTM_GET_AreaAssignGrids", "2"))
    End Sub

    ' Auto-assign grids go in batches of 100 with a running count; a refused batch (unknown
    ' locator) fails the post with the server's reason.
    <Fact>
    Public Sub AutoGridSelectionsGoInBatchesAndRefusalsFail()
        Dim A As AppData = m_Server.Connect("admin", "Admin#1")
        Dim P As New FormAssignmentPostParam(AssignmentEditTarget.AutoAssign, A.CID, "08", "901", A)
        P.m_szAccount = "locator2"
        P.m_GRIDS = New ArrayList(Enumerable.Range(1, 150).Select(Function(i) Grid("H" & i.ToString("000"), "EXELEC01", True)).ToList())
        Dim updates As New List(Of Integer)
        Assert.True(Post(P, updates), A.m_szLastError)
        Assert.Equal(New Integer() {100, 150}, updates.ToArray())
        Assert.Equal(151, Grids(A, "WTM_GET_AutoAssignGrids", "locator2").Split(","c).Length)

        P.m_szAccount = "nobody"
        P.m_GRIDS = New ArrayList From {Grid("G0101", "EXELEC01", True)}
        Assert.False(Post(P, New List(Of Integer)))
        Assert.Contains("not found", A.m_szLastError)
    End Sub

    ' Each Level item of the main map's zoom menu zooms to its own level (1000 m a level).
    <Fact>
    Public Sub ZoomMenuItemsZoomToTheirOwnLevel()
        Using UI As New WebTMSUI4, box As New PictureBox With {.Width = 400, .Height = 300}
            Dim T As Type = GetType(WebTMSUI4)
            Dim coords As New PolyMap.MapCoordinates()
            Dim A As AppData = m_Server.Connect("admin", "Admin#1")
            Assert.Equal("OK", A.LANLETRA_QuickMapZoom("CO", "PINE RIDGE", 0, 0, "-1", box, coords))
            UI.m_AppData = A
            Dim values As New Dictionary(Of String, Object) From {{"m_Map", box}, {"m_MapCoords", coords}, {"m_szMAP_State", "CO"}, {"m_szMAP_County", "PINE RIDGE"}}
            For Each kv In values
                T.GetField(kv.Key, NonPublic).SetValue(UI, kv.Value)
            Next
            For Each nLevel As Integer In {3, 10}
                Dim item As Object = T.GetProperty("Map_MenuItem_Zoom" & nLevel, NonPublic).GetValue(UI)
                T.GetMethod("Map_MenuItem_Zoom1_Click", NonPublic).Invoke(UI, New Object() {item, EventArgs.Empty})
                Assert.Equal(nLevel * 1000, CInt(T.GetField("m_nAltitude", NonPublic).GetValue(UI)))
            Next
        End Using
    End Sub

    ' Several tickets under one click: the dialog lists them and hands back the one chosen.
    <Fact>
    Public Sub SeveralTicketsUnderAClickHandBackTheChosenOne()
        Dim dt As New DataTable
        For Each c As String In {"ticket", "revision", "type", "priority", "address", "street", "place"} : dt.Columns.Add(c) : Next
        Dim rows As New ArrayList From {dt.Rows.Add("A1", "000", "NORMAL", "NORM", "100", "Main St", "PINEVILLE"), dt.Rows.Add("A2", "001", "EMERGENCY", "EMER", "5", "Oak Ave", "CEDAR FALLS")}
        Using dlg As New FormMapSelectTicket With {.m_TICKETS = rows}
            AddHandler dlg.Shown, Sub()
                                      Dim lv As ListView = CType(dlg.Controls.Find("ListViewTickets", False)(0), ListView)
                                      Assert.Equal("A2-001", lv.Items(1).Text)
                                      lv.Items(1).Selected = True
                                      CType(dlg.Controls.Find("btnOK", False)(0), Button).PerformClick()
                                  End Sub
            Assert.Equal(DialogResult.OK, dlg.ShowDialog())
            Assert.Same(rows(1), dlg.m_SELECTED_TICKET)
        End Using
    End Sub

End Class
