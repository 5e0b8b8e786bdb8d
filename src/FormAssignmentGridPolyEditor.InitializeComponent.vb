Partial Public Class FormAssignmentGridPolyEditor
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel_TOP = New System.Windows.Forms.Panel
        Me.Label_LatLong = New System.Windows.Forms.Label
        Me.CheckBoxHideGridLabels = New System.Windows.Forms.CheckBox
        Me.CheckBoxShowAllGridSelections = New System.Windows.Forms.CheckBox
        Me.CheckBoxShowCountyGrids = New System.Windows.Forms.CheckBox
        Me.Label_Grids_MemberCode = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ComboBoxMemberCode = New System.Windows.Forms.ComboBox
        Me.Label_Grids_Total = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel_LEFT = New System.Windows.Forms.Panel
        Me.TabControlMapSearch = New System.Windows.Forms.TabControl
        Me.TabPageMap_Search = New System.Windows.Forms.TabPage
        Me.btnMapSearch_Cross = New System.Windows.Forms.Button
        Me.btnMapSearch_Street = New System.Windows.Forms.Button
        Me.Label18 = New System.Windows.Forms.Label
        Me.btnMapSearch_IntersectionSearch = New System.Windows.Forms.Button
        Me.btnMapSearch_IntersectionFind = New System.Windows.Forms.Button
        Me.Label17 = New System.Windows.Forms.Label
        Me.btnMapFind_Cross = New System.Windows.Forms.Button
        Me.btnMapFind_Street = New System.Windows.Forms.Button
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtSearch_Cross = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtSearch_Street = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtSearch_Address = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtSearch_Place = New System.Windows.Forms.TextBox
        Me.txtSearch_County = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtSearch_State = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.TabPageMap_Streets = New System.Windows.Forms.TabPage
        Me.ListBoxStreets = New System.Windows.Forms.ListBox
        Me.TabPageMap_Intersection = New System.Windows.Forms.TabPage
        Me.ListBoxIntersections = New System.Windows.Forms.ListBox
        Me.Panel_MAP = New System.Windows.Forms.Panel
        Me.PictureBoxMap = New System.Windows.Forms.PictureBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem_Label_ACTION = New System.Windows.Forms.MenuItem
        Me.Tool_ACTION_Save = New System.Windows.Forms.MenuItem
        Me.Tool_ACTION_Cancel = New System.Windows.Forms.MenuItem
        Me.MenuItem_Label_ZOOM = New System.Windows.Forms.MenuItem
        Me.Tool_Zoom_County = New System.Windows.Forms.MenuItem
        Me.MenuToolZoomLevel = New System.Windows.Forms.MenuItem
        Me.MenuItem_Zoom1 = New System.Windows.Forms.MenuItem
        Me.MenuItem_Zoom2 = New System.Windows.Forms.MenuItem
        Me.MenuItem_Zoom3 = New System.Windows.Forms.MenuItem
        Me.MenuItem_Zoom4 = New System.Windows.Forms.MenuItem
        Me.MenuItem_Zoom5 = New System.Windows.Forms.MenuItem
        Me.MenuItem_Zoom6 = New System.Windows.Forms.MenuItem
        Me.MenuItem_Zoom7 = New System.Windows.Forms.MenuItem
        Me.MenuItem_Zoom8 = New System.Windows.Forms.MenuItem
        Me.MenuItem_Zoom9 = New System.Windows.Forms.MenuItem
        Me.MenuItem_Zoom10 = New System.Windows.Forms.MenuItem
        Me.MenuItem_Label_MODE = New System.Windows.Forms.MenuItem
        Me.CheckTool_GridSelect = New System.Windows.Forms.MenuItem
        Me.CheckTool_Move = New System.Windows.Forms.MenuItem
        Me.CheckTool_Near = New System.Windows.Forms.MenuItem
        Me.CheckTool_Place = New System.Windows.Forms.MenuItem
        Me.CheckTool_Inter = New System.Windows.Forms.MenuItem
        Me.CheckTool_Measure = New System.Windows.Forms.MenuItem
        Me.CheckTool_Bullseye = New System.Windows.Forms.MenuItem
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.Panel_TOP.SuspendLayout()
        Me.Panel_LEFT.SuspendLayout()
        Me.TabControlMapSearch.SuspendLayout()
        Me.TabPageMap_Search.SuspendLayout()
        Me.TabPageMap_Streets.SuspendLayout()
        Me.TabPageMap_Intersection.SuspendLayout()
        Me.Panel_MAP.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_TOP
        '
        Me.Panel_TOP.BackColor = System.Drawing.Color.White
        Me.Panel_TOP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_TOP.Controls.Add(Me.Label_LatLong)
        Me.Panel_TOP.Controls.Add(Me.CheckBoxHideGridLabels)
        Me.Panel_TOP.Controls.Add(Me.CheckBoxShowAllGridSelections)
        Me.Panel_TOP.Controls.Add(Me.CheckBoxShowCountyGrids)
        Me.Panel_TOP.Controls.Add(Me.Label_Grids_MemberCode)
        Me.Panel_TOP.Controls.Add(Me.Label4)
        Me.Panel_TOP.Controls.Add(Me.Label1)
        Me.Panel_TOP.Controls.Add(Me.ComboBoxMemberCode)
        Me.Panel_TOP.Controls.Add(Me.Label_Grids_Total)
        Me.Panel_TOP.Controls.Add(Me.Label2)
        Me.Panel_TOP.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_TOP.Location = New System.Drawing.Point(0, 0)
        Me.Panel_TOP.Name = "Panel_TOP"
        Me.Panel_TOP.Size = New System.Drawing.Size(754, 64)
        Me.Panel_TOP.TabIndex = 0
        '
        'Label_LatLong
        '
        Me.Label_LatLong.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_LatLong.Location = New System.Drawing.Point(280, 46)
        Me.Label_LatLong.Name = "Label_LatLong"
        Me.Label_LatLong.Size = New System.Drawing.Size(200, 16)
        Me.Label_LatLong.TabIndex = 11
        Me.Label_LatLong.Text = "(0,0)"
        Me.Label_LatLong.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBoxHideGridLabels
        '
        Me.CheckBoxHideGridLabels.Location = New System.Drawing.Point(520, 40)
        Me.CheckBoxHideGridLabels.Name = "CheckBoxHideGridLabels"
        Me.CheckBoxHideGridLabels.Size = New System.Drawing.Size(152, 16)
        Me.CheckBoxHideGridLabels.TabIndex = 10
        Me.CheckBoxHideGridLabels.Text = "Hide Grid Labels"
        '
        'CheckBoxShowAllGridSelections
        '
        Me.CheckBoxShowAllGridSelections.Checked = True
        Me.CheckBoxShowAllGridSelections.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxShowAllGridSelections.Location = New System.Drawing.Point(520, 24)
        Me.CheckBoxShowAllGridSelections.Name = "CheckBoxShowAllGridSelections"
        Me.CheckBoxShowAllGridSelections.Size = New System.Drawing.Size(152, 16)
        Me.CheckBoxShowAllGridSelections.TabIndex = 9
        Me.CheckBoxShowAllGridSelections.Text = "Show All Grid Selections"
        '
        'CheckBoxShowCountyGrids
        '
        Me.CheckBoxShowCountyGrids.Location = New System.Drawing.Point(520, 8)
        Me.CheckBoxShowCountyGrids.Name = "CheckBoxShowCountyGrids"
        Me.CheckBoxShowCountyGrids.Size = New System.Drawing.Size(152, 16)
        Me.CheckBoxShowCountyGrids.TabIndex = 8
        Me.CheckBoxShowCountyGrids.Text = "Show County Grids"
        '
        'Label_Grids_MemberCode
        '
        Me.Label_Grids_MemberCode.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label_Grids_MemberCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Grids_MemberCode.ForeColor = System.Drawing.Color.Yellow
        Me.Label_Grids_MemberCode.Location = New System.Drawing.Point(424, 24)
        Me.Label_Grids_MemberCode.Name = "Label_Grids_MemberCode"
        Me.Label_Grids_MemberCode.Size = New System.Drawing.Size(56, 16)
        Me.Label_Grids_MemberCode.TabIndex = 7
        Me.Label_Grids_MemberCode.Text = "0"
        Me.Label_Grids_MemberCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(216, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(200, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Grids For Selected Member Code"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(192, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Member Code for Grid Selection"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxMemberCode
        '
        Me.ComboBoxMemberCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMemberCode.Location = New System.Drawing.Point(8, 24)
        Me.ComboBoxMemberCode.Name = "ComboBoxMemberCode"
        Me.ComboBoxMemberCode.Size = New System.Drawing.Size(200, 21)
        Me.ComboBoxMemberCode.TabIndex = 4
        '
        'Label_Grids_Total
        '
        Me.Label_Grids_Total.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label_Grids_Total.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Grids_Total.ForeColor = System.Drawing.Color.Yellow
        Me.Label_Grids_Total.Location = New System.Drawing.Point(424, 8)
        Me.Label_Grids_Total.Name = "Label_Grids_Total"
        Me.Label_Grids_Total.Size = New System.Drawing.Size(56, 16)
        Me.Label_Grids_Total.TabIndex = 2
        Me.Label_Grids_Total.Text = "0"
        Me.Label_Grids_Total.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(272, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(144, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Total Grids Selected"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel_LEFT
        '
        Me.Panel_LEFT.Controls.Add(Me.TabControlMapSearch)
        Me.Panel_LEFT.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel_LEFT.Location = New System.Drawing.Point(0, 64)
        Me.Panel_LEFT.Name = "Panel_LEFT"
        Me.Panel_LEFT.Size = New System.Drawing.Size(264, 452)
        Me.Panel_LEFT.TabIndex = 2
        '
        'TabControlMapSearch
        '
        Me.TabControlMapSearch.Controls.Add(Me.TabPageMap_Search)
        Me.TabControlMapSearch.Controls.Add(Me.TabPageMap_Streets)
        Me.TabControlMapSearch.Controls.Add(Me.TabPageMap_Intersection)
        Me.TabControlMapSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlMapSearch.Location = New System.Drawing.Point(0, 0)
        Me.TabControlMapSearch.Name = "TabControlMapSearch"
        Me.TabControlMapSearch.SelectedIndex = 0
        Me.TabControlMapSearch.Size = New System.Drawing.Size(264, 452)
        Me.TabControlMapSearch.TabIndex = 42
        '
        'TabPageMap_Search
        '
        Me.TabPageMap_Search.Controls.Add(Me.btnMapSearch_Cross)
        Me.TabPageMap_Search.Controls.Add(Me.btnMapSearch_Street)
        Me.TabPageMap_Search.Controls.Add(Me.Label18)
        Me.TabPageMap_Search.Controls.Add(Me.btnMapSearch_IntersectionSearch)
        Me.TabPageMap_Search.Controls.Add(Me.btnMapSearch_IntersectionFind)
        Me.TabPageMap_Search.Controls.Add(Me.Label17)
        Me.TabPageMap_Search.Controls.Add(Me.btnMapFind_Cross)
        Me.TabPageMap_Search.Controls.Add(Me.btnMapFind_Street)
        Me.TabPageMap_Search.Controls.Add(Me.Label16)
        Me.TabPageMap_Search.Controls.Add(Me.Label15)
        Me.TabPageMap_Search.Controls.Add(Me.txtSearch_Cross)
        Me.TabPageMap_Search.Controls.Add(Me.Label14)
        Me.TabPageMap_Search.Controls.Add(Me.txtSearch_Street)
        Me.TabPageMap_Search.Controls.Add(Me.Label13)
        Me.TabPageMap_Search.Controls.Add(Me.txtSearch_Address)
        Me.TabPageMap_Search.Controls.Add(Me.Label12)
        Me.TabPageMap_Search.Controls.Add(Me.txtSearch_Place)
        Me.TabPageMap_Search.Controls.Add(Me.txtSearch_County)
        Me.TabPageMap_Search.Controls.Add(Me.Label11)
        Me.TabPageMap_Search.Controls.Add(Me.txtSearch_State)
        Me.TabPageMap_Search.Controls.Add(Me.Label10)
        Me.TabPageMap_Search.Location = New System.Drawing.Point(4, 22)
        Me.TabPageMap_Search.Name = "TabPageMap_Search"
        Me.TabPageMap_Search.Size = New System.Drawing.Size(256, 426)
        Me.TabPageMap_Search.TabIndex = 0
        Me.TabPageMap_Search.Text = "Search"
        '
        'btnMapSearch_Cross
        '
        Me.btnMapSearch_Cross.Location = New System.Drawing.Point(184, 200)
        Me.btnMapSearch_Cross.Name = "btnMapSearch_Cross"
        Me.btnMapSearch_Cross.Size = New System.Drawing.Size(64, 24)
        Me.btnMapSearch_Cross.TabIndex = 61
        Me.btnMapSearch_Cross.Text = "Cross"
        '
        'btnMapSearch_Street
        '
        Me.btnMapSearch_Street.Location = New System.Drawing.Point(112, 200)
        Me.btnMapSearch_Street.Name = "btnMapSearch_Street"
        Me.btnMapSearch_Street.Size = New System.Drawing.Size(64, 24)
        Me.btnMapSearch_Street.TabIndex = 60
        Me.btnMapSearch_Street.Text = "Street"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(16, 200)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(88, 20)
        Me.Label18.TabIndex = 59
        Me.Label18.Text = "Name Search"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnMapSearch_IntersectionSearch
        '
        Me.btnMapSearch_IntersectionSearch.Location = New System.Drawing.Point(184, 232)
        Me.btnMapSearch_IntersectionSearch.Name = "btnMapSearch_IntersectionSearch"
        Me.btnMapSearch_IntersectionSearch.Size = New System.Drawing.Size(64, 24)
        Me.btnMapSearch_IntersectionSearch.TabIndex = 58
        Me.btnMapSearch_IntersectionSearch.Text = "Search"
        '
        'btnMapSearch_IntersectionFind
        '
        Me.btnMapSearch_IntersectionFind.Location = New System.Drawing.Point(112, 232)
        Me.btnMapSearch_IntersectionFind.Name = "btnMapSearch_IntersectionFind"
        Me.btnMapSearch_IntersectionFind.Size = New System.Drawing.Size(64, 24)
        Me.btnMapSearch_IntersectionFind.TabIndex = 57
        Me.btnMapSearch_IntersectionFind.Text = "Find"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(16, 232)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(88, 20)
        Me.Label17.TabIndex = 56
        Me.Label17.Text = "Intersection"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnMapFind_Cross
        '
        Me.btnMapFind_Cross.Location = New System.Drawing.Point(184, 168)
        Me.btnMapFind_Cross.Name = "btnMapFind_Cross"
        Me.btnMapFind_Cross.Size = New System.Drawing.Size(64, 24)
        Me.btnMapFind_Cross.TabIndex = 55
        Me.btnMapFind_Cross.Text = "Cross"
        '
        'btnMapFind_Street
        '
        Me.btnMapFind_Street.Location = New System.Drawing.Point(112, 168)
        Me.btnMapFind_Street.Name = "btnMapFind_Street"
        Me.btnMapFind_Street.Size = New System.Drawing.Size(64, 24)
        Me.btnMapFind_Street.TabIndex = 54
        Me.btnMapFind_Street.Text = "Street"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(16, 168)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(88, 20)
        Me.Label16.TabIndex = 53
        Me.Label16.Text = "Find"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 128)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(40, 20)
        Me.Label15.TabIndex = 52
        Me.Label15.Text = "Cross"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSearch_Cross
        '
        Me.txtSearch_Cross.Location = New System.Drawing.Point(56, 128)
        Me.txtSearch_Cross.MaxLength = 80
        Me.txtSearch_Cross.Name = "txtSearch_Cross"
        Me.txtSearch_Cross.Size = New System.Drawing.Size(192, 20)
        Me.txtSearch_Cross.TabIndex = 51
        Me.txtSearch_Cross.Text = ""
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 104)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 20)
        Me.Label14.TabIndex = 50
        Me.Label14.Text = "Street"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSearch_Street
        '
        Me.txtSearch_Street.Location = New System.Drawing.Point(56, 104)
        Me.txtSearch_Street.MaxLength = 80
        Me.txtSearch_Street.Name = "txtSearch_Street"
        Me.txtSearch_Street.Size = New System.Drawing.Size(192, 20)
        Me.txtSearch_Street.TabIndex = 49
        Me.txtSearch_Street.Text = ""
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 80)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 20)
        Me.Label13.TabIndex = 48
        Me.Label13.Text = "Addr"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSearch_Address
        '
        Me.txtSearch_Address.Location = New System.Drawing.Point(56, 80)
        Me.txtSearch_Address.MaxLength = 12
        Me.txtSearch_Address.Name = "txtSearch_Address"
        Me.txtSearch_Address.Size = New System.Drawing.Size(88, 20)
        Me.txtSearch_Address.TabIndex = 47
        Me.txtSearch_Address.Text = ""
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 56)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(40, 20)
        Me.Label12.TabIndex = 46
        Me.Label12.Text = "Place"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSearch_Place
        '
        Me.txtSearch_Place.Location = New System.Drawing.Point(56, 56)
        Me.txtSearch_Place.MaxLength = 50
        Me.txtSearch_Place.Name = "txtSearch_Place"
        Me.txtSearch_Place.Size = New System.Drawing.Size(192, 20)
        Me.txtSearch_Place.TabIndex = 45
        Me.txtSearch_Place.Text = ""
        '
        'txtSearch_County
        '
        Me.txtSearch_County.Location = New System.Drawing.Point(56, 32)
        Me.txtSearch_County.Name = "txtSearch_County"
        Me.txtSearch_County.ReadOnly = True
        Me.txtSearch_County.Size = New System.Drawing.Size(192, 20)
        Me.txtSearch_County.TabIndex = 44
        Me.txtSearch_County.Text = ""
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 32)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(40, 20)
        Me.Label11.TabIndex = 43
        Me.Label11.Text = "County"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSearch_State
        '
        Me.txtSearch_State.Location = New System.Drawing.Point(56, 8)
        Me.txtSearch_State.Name = "txtSearch_State"
        Me.txtSearch_State.ReadOnly = True
        Me.txtSearch_State.Size = New System.Drawing.Size(40, 20)
        Me.txtSearch_State.TabIndex = 42
        Me.txtSearch_State.Text = ""
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(40, 20)
        Me.Label10.TabIndex = 41
        Me.Label10.Text = "State"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPageMap_Streets
        '
        Me.TabPageMap_Streets.Controls.Add(Me.ListBoxStreets)
        Me.TabPageMap_Streets.Location = New System.Drawing.Point(4, 22)
        Me.TabPageMap_Streets.Name = "TabPageMap_Streets"
        Me.TabPageMap_Streets.Size = New System.Drawing.Size(256, 446)
        Me.TabPageMap_Streets.TabIndex = 1
        Me.TabPageMap_Streets.Text = "Streets"
        Me.TabPageMap_Streets.Visible = False
        '
        'ListBoxStreets
        '
        Me.ListBoxStreets.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBoxStreets.Location = New System.Drawing.Point(0, 0)
        Me.ListBoxStreets.Name = "ListBoxStreets"
        Me.ListBoxStreets.Size = New System.Drawing.Size(256, 446)
        Me.ListBoxStreets.TabIndex = 0
        '
        'TabPageMap_Intersection
        '
        Me.TabPageMap_Intersection.Controls.Add(Me.ListBoxIntersections)
        Me.TabPageMap_Intersection.Location = New System.Drawing.Point(4, 22)
        Me.TabPageMap_Intersection.Name = "TabPageMap_Intersection"
        Me.TabPageMap_Intersection.Size = New System.Drawing.Size(256, 446)
        Me.TabPageMap_Intersection.TabIndex = 2
        Me.TabPageMap_Intersection.Text = "Intersection"
        Me.TabPageMap_Intersection.Visible = False
        '
        'ListBoxIntersections
        '
        Me.ListBoxIntersections.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBoxIntersections.Location = New System.Drawing.Point(0, 0)
        Me.ListBoxIntersections.Name = "ListBoxIntersections"
        Me.ListBoxIntersections.Size = New System.Drawing.Size(256, 446)
        Me.ListBoxIntersections.TabIndex = 0
        '
        'Panel_MAP
        '
        Me.Panel_MAP.Controls.Add(Me.PictureBoxMap)
        Me.Panel_MAP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_MAP.Location = New System.Drawing.Point(264, 64)
        Me.Panel_MAP.Name = "Panel_MAP"
        Me.Panel_MAP.Size = New System.Drawing.Size(490, 452)
        Me.Panel_MAP.TabIndex = 3
        '
        'PictureBoxMap
        '
        Me.PictureBoxMap.BackColor = System.Drawing.Color.LemonChiffon
        Me.PictureBoxMap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxMap.Location = New System.Drawing.Point(13, 12)
        Me.PictureBoxMap.Name = "PictureBoxMap"
        Me.PictureBoxMap.Size = New System.Drawing.Size(464, 400)
        Me.PictureBoxMap.TabIndex = 1
        Me.PictureBoxMap.TabStop = False
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem_Label_ACTION, Me.Tool_ACTION_Save, Me.Tool_ACTION_Cancel, Me.MenuItem_Label_ZOOM, Me.Tool_Zoom_County, Me.MenuToolZoomLevel, Me.MenuItem_Label_MODE, Me.CheckTool_GridSelect, Me.CheckTool_Move, Me.CheckTool_Near, Me.CheckTool_Place, Me.CheckTool_Inter, Me.CheckTool_Measure, Me.CheckTool_Bullseye})
        '
        'MenuItem_Label_ACTION
        '
        Me.MenuItem_Label_ACTION.Enabled = False
        Me.MenuItem_Label_ACTION.Index = 0
        Me.MenuItem_Label_ACTION.Text = "ACTION"
        '
        'Tool_ACTION_Save
        '
        Me.Tool_ACTION_Save.Index = 1
        Me.Tool_ACTION_Save.Text = "&Save"
        '
        'Tool_ACTION_Cancel
        '
        Me.Tool_ACTION_Cancel.Index = 2
        Me.Tool_ACTION_Cancel.Text = "&Cancel"
        '
        'MenuItem_Label_ZOOM
        '
        Me.MenuItem_Label_ZOOM.Enabled = False
        Me.MenuItem_Label_ZOOM.Index = 3
        Me.MenuItem_Label_ZOOM.Text = "ZOOM"
        '
        'Tool_Zoom_County
        '
        Me.Tool_Zoom_County.Index = 4
        Me.Tool_Zoom_County.Text = "County"
        '
        'MenuToolZoomLevel
        '
        Me.MenuToolZoomLevel.Index = 5
        Me.MenuToolZoomLevel.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem_Zoom1, Me.MenuItem_Zoom2, Me.MenuItem_Zoom3, Me.MenuItem_Zoom4, Me.MenuItem_Zoom5, Me.MenuItem_Zoom6, Me.MenuItem_Zoom7, Me.MenuItem_Zoom8, Me.MenuItem_Zoom9, Me.MenuItem_Zoom10})
        Me.MenuToolZoomLevel.Text = "Level"
        '
        'MenuItem_Zoom1
        '
        Me.MenuItem_Zoom1.Index = 0
        Me.MenuItem_Zoom1.Text = "Level 1"
        '
        'MenuItem_Zoom2
        '
        Me.MenuItem_Zoom2.Index = 1
        Me.MenuItem_Zoom2.Text = "Level 2"
        '
        'MenuItem_Zoom3
        '
        Me.MenuItem_Zoom3.Index = 2
        Me.MenuItem_Zoom3.Text = "Level 3"
        '
        'MenuItem_Zoom4
        '
        Me.MenuItem_Zoom4.Index = 3
        Me.MenuItem_Zoom4.Text = "Level 4"
        '
        'MenuItem_Zoom5
        '
        Me.MenuItem_Zoom5.Index = 4
        Me.MenuItem_Zoom5.Text = "Level 5"
        '
        'MenuItem_Zoom6
        '
        Me.MenuItem_Zoom6.Index = 5
        Me.MenuItem_Zoom6.Text = "Level 6"
        '
        'MenuItem_Zoom7
        '
        Me.MenuItem_Zoom7.Index = 6
        Me.MenuItem_Zoom7.Text = "Level 7"
        '
        'MenuItem_Zoom8
        '
        Me.MenuItem_Zoom8.Index = 7
        Me.MenuItem_Zoom8.Text = "Level 8"
        '
        'MenuItem_Zoom9
        '
        Me.MenuItem_Zoom9.Index = 8
        Me.MenuItem_Zoom9.Text = "Level 9"
        '
        'MenuItem_Zoom10
        '
        Me.MenuItem_Zoom10.Index = 9
        Me.MenuItem_Zoom10.Text = "Level 10"
        '
        'MenuItem_Label_MODE
        '
        Me.MenuItem_Label_MODE.Enabled = False
        Me.MenuItem_Label_MODE.Index = 6
        Me.MenuItem_Label_MODE.Text = "MODE"
        '
        'CheckTool_GridSelect
        '
        Me.CheckTool_GridSelect.Index = 7
        Me.CheckTool_GridSelect.Text = "Grid Select"
        '
        'CheckTool_Move
        '
        Me.CheckTool_Move.Index = 8
        Me.CheckTool_Move.Text = "Move"
        '
        'CheckTool_Near
        '
        Me.CheckTool_Near.Index = 9
        Me.CheckTool_Near.Text = "Near"
        '
        'CheckTool_Place
        '
        Me.CheckTool_Place.Index = 10
        Me.CheckTool_Place.Text = "Place"
        '
        'CheckTool_Inter
        '
        Me.CheckTool_Inter.Index = 11
        Me.CheckTool_Inter.Text = "Intersection"
        '
        'CheckTool_Measure
        '
        Me.CheckTool_Measure.Index = 12
        Me.CheckTool_Measure.Text = "Measure"
        '
        'CheckTool_Bullseye
        '
        Me.CheckTool_Bullseye.Index = 13
        Me.CheckTool_Bullseye.Text = "Bullseye"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(264, 494)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(490, 22)
        Me.StatusBar1.TabIndex = 4
        Me.StatusBar1.Text = "StatusBar1"
        '
        'FormAssignmentGridPolyEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(754, 516)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.Panel_MAP)
        Me.Controls.Add(Me.Panel_LEFT)
        Me.Controls.Add(Me.Panel_TOP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(760, 568)
        Me.Name = "FormAssignmentGridPolyEditor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FormAssignGridPolyEditor"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel_TOP.ResumeLayout(False)
        Me.Panel_LEFT.ResumeLayout(False)
        Me.TabControlMapSearch.ResumeLayout(False)
        Me.TabPageMap_Search.ResumeLayout(False)
        Me.TabPageMap_Streets.ResumeLayout(False)
        Me.TabPageMap_Intersection.ResumeLayout(False)
        Me.Panel_MAP.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
