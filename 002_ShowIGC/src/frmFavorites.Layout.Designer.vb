Partial Class frmFavorites
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MainMenuFav = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuHide = New System.Windows.Forms.MenuItem()
        Me.mnuClose = New System.Windows.Forms.MenuItem()
        Me.mnuTask = New System.Windows.Forms.MenuItem()
        Me.mnuDataView = New System.Windows.Forms.MenuItem()
        Me.mnuSort = New System.Windows.Forms.MenuItem()
        Me.mnuSortPoints = New System.Windows.Forms.MenuItem()
        Me.mnuSortPilots = New System.Windows.Forms.MenuItem()
        Me.mnuPlanes = New System.Windows.Forms.MenuItem()
        Me.mnuFiles = New System.Windows.Forms.MenuItem()
        Me.mnuSplit = New System.Windows.Forms.MenuItem()
        Me.mnuSplitClass = New System.Windows.Forms.MenuItem()
        Me.mnuWatch = New System.Windows.Forms.MenuItem()
        Me.mnuEdit = New System.Windows.Forms.MenuItem()
        Me.mnuScoringManual = New System.Windows.Forms.MenuItem()
        Me.mnuSBCResultsToCSV = New System.Windows.Forms.MenuItem()
        Me.mnuCondorScore = New System.Windows.Forms.MenuItem()
        Me.mnuMNSExport = New System.Windows.Forms.MenuItem()
        Me.mnuFTRtoIGC = New System.Windows.Forms.MenuItem()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.TabFav = New System.Windows.Forms.TabPage()
        Me.lv247 = New System.Windows.Forms.ListView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSuchen = New System.Windows.Forms.TextBox()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.btnLoadList = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnLoadFolder = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnShowIGC = New System.Windows.Forms.Button()
        Me.btnDeleteIGC = New System.Windows.Forms.Button()
        Me.lvIGC = New System.Windows.Forms.ListView()
        Me.lvTab = New System.Windows.Forms.ListView()
        Me.TabCalc = New System.Windows.Forms.TabPage()
        Me.btnShowPoints = New System.Windows.Forms.Button()
        Me.lblFactor = New System.Windows.Forms.Label()
        Me.txtAvg = New System.Windows.Forms.TextBox()
        Me.chkAvg = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtCrashPenalty = New System.Windows.Forms.TextBox()
        Me.chkCrashPenalty = New System.Windows.Forms.CheckBox()
        Me.chkCrashPoints = New System.Windows.Forms.CheckBox()
        Me.gbCompParameters = New System.Windows.Forms.GroupBox()
        Me.picShowPoints = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtSuchString = New System.Windows.Forms.TextBox()
        Me.btnSucheNext = New System.Windows.Forms.Button()
        Me.btnSuche = New System.Windows.Forms.Button()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblPenalties = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblFPd = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblFPV = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblvh = New System.Windows.Forms.Label()
        Me.lblSpeed = New System.Windows.Forms.Label()
        Me.lblDh = New System.Windows.Forms.Label()
        Me.lblDistance = New System.Windows.Forms.Label()
        Me.lblHandicap = New System.Windows.Forms.Label()
        Me.lblFinish = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.coComp = New System.Windows.Forms.ComboBox()
        Me.gbDayParameters = New System.Windows.Forms.GroupBox()
        Me.txtAvgPts = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtPdm = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtPvm = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDay = New System.Windows.Forms.TextBox()
        Me.ChkDay = New System.Windows.Forms.CheckBox()
        Me.txtPm = New System.Windows.Forms.TextBox()
        Me.chkPm = New System.Windows.Forms.CheckBox()
        Me.txtDo = New System.Windows.Forms.TextBox()
        Me.chkDo = New System.Windows.Forms.CheckBox()
        Me.txtn2n = New System.Windows.Forms.TextBox()
        Me.chkn2n = New System.Windows.Forms.CheckBox()
        Me.txtn1n = New System.Windows.Forms.TextBox()
        Me.chkn1n = New System.Windows.Forms.CheckBox()
        Me.txtDm = New System.Windows.Forms.TextBox()
        Me.chkDm = New System.Windows.Forms.CheckBox()
        Me.txtVo = New System.Windows.Forms.TextBox()
        Me.chkVo = New System.Windows.Forms.CheckBox()
        Me.txtN = New System.Windows.Forms.TextBox()
        Me.chkN = New System.Windows.Forms.CheckBox()
        Me.txtImin = New System.Windows.Forms.TextBox()
        Me.chkImin = New System.Windows.Forms.CheckBox()
        Me.btnCalc = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtPmax = New System.Windows.Forms.TextBox()
        Me.chkP1000 = New System.Windows.Forms.CheckBox()
        Me.chkIndex = New System.Windows.Forms.CheckBox()
        Me.TabFilter = New System.Windows.Forms.TabPage()
        Me.btnResetFilter = New System.Windows.Forms.Button()
        Me.btnRemoveNotFilt = New System.Windows.Forms.Button()
        Me.btnFilter = New System.Windows.Forms.Button()
        Me.coNotFilt = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.coRefFPl = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblValiCon = New System.Windows.Forms.Label()
        Me.chkValiCon = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.liFile = New System.Windows.Forms.ListBox()
        Me.chkRef = New System.Windows.Forms.CheckedListBox()
        Me.TabFavControl = New System.Windows.Forms.TabPage()
        Me.btnResetControl = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.btnRemoveCSV = New System.Windows.Forms.Button()
        Me.txtFileRaceID = New System.Windows.Forms.TextBox()
        Me.lvControl = New System.Windows.Forms.ListView()
        Me.btnCloseFavControl = New System.Windows.Forms.Button()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl.SuspendLayout()
        Me.TabFav.SuspendLayout()
        Me.TabCalc.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.gbCompParameters.SuspendLayout()
        CType(Me.picShowPoints, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDayParameters.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabFilter.SuspendLayout()
        Me.TabFavControl.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenuFav
        '
        Me.MainMenuFav.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHide, Me.mnuClose, Me.mnuTask, Me.mnuDataView, Me.mnuSort, Me.mnuSplit, Me.mnuWatch, Me.mnuEdit, Me.mnuScoringManual, Me.mnuSBCResultsToCSV, Me.mnuCondorScore, Me.mnuMNSExport, Me.mnuFTRtoIGC})
        '
        'mnuHide
        '
        Me.mnuHide.Index = 0
        Me.mnuHide.Text = "Hide"
        '
        'mnuClose
        '
        Me.mnuClose.Index = 1
        Me.mnuClose.Text = "Close"
        '
        'mnuTask
        '
        Me.mnuTask.Index = 2
        Me.mnuTask.Text = "Task"
        '
        'mnuDataView
        '
        Me.mnuDataView.Index = 3
        Me.mnuDataView.Text = "Data View"
        '
        'mnuSort
        '
        Me.mnuSort.Index = 4
        Me.mnuSort.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSortPoints, Me.mnuSortPilots, Me.mnuPlanes, Me.mnuFiles})
        Me.mnuSort.Text = "Sort"
        '
        'mnuSortPoints
        '
        Me.mnuSortPoints.Index = 0
        Me.mnuSortPoints.Text = "Points"
        '
        'mnuSortPilots
        '
        Me.mnuSortPilots.Index = 1
        Me.mnuSortPilots.Text = "Pilots"
        '
        'mnuPlanes
        '
        Me.mnuPlanes.Index = 2
        Me.mnuPlanes.Text = "Planes"
        '
        'mnuFiles
        '
        Me.mnuFiles.Index = 3
        Me.mnuFiles.Text = "Files"
        '
        'mnuSplit
        '
        Me.mnuSplit.Index = 5
        Me.mnuSplit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSplitClass})
        Me.mnuSplit.Text = "Split"
        '
        'mnuSplitClass
        '
        Me.mnuSplitClass.Index = 0
        Me.mnuSplitClass.Text = "In Classes"
        '
        'mnuWatch
        '
        Me.mnuWatch.Index = 6
        Me.mnuWatch.Text = "Watch Off"
        '
        'mnuEdit
        '
        Me.mnuEdit.Index = 7
        Me.mnuEdit.Text = "Edit"
        Me.mnuEdit.Visible = False
        '
        'mnuScoringManual
        '
        Me.mnuScoringManual.Index = 8
        Me.mnuScoringManual.Text = "Scoring Manual"
        '
        'mnuSBCResultsToCSV
        '
        Me.mnuSBCResultsToCSV.Index = 9
        Me.mnuSBCResultsToCSV.Text = "SBCResultsToCSV"
        Me.mnuSBCResultsToCSV.Visible = False
        '
        'mnuCondorScore
        '
        Me.mnuCondorScore.Index = 10
        Me.mnuCondorScore.Text = "CondorScore ON"
        '
        'mnuMNSExport
        '
        Me.mnuMNSExport.Index = 11
        Me.mnuMNSExport.Text = "MNS-Export"
        '
        'mnuFTRtoIGC
        '
        Me.mnuFTRtoIGC.Index = 12
        Me.mnuFTRtoIGC.Text = "FTRtoIGC"
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.TabFav)
        Me.TabControl.Controls.Add(Me.TabCalc)
        Me.TabControl.Controls.Add(Me.TabFilter)
        Me.TabControl.Controls.Add(Me.TabFavControl)
        Me.TabControl.Location = New System.Drawing.Point(12, 5)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(1131, 547)
        Me.TabControl.TabIndex = 1
        '
        'TabFav
        '
        Me.TabFav.Controls.Add(Me.lv247)
        Me.TabFav.Controls.Add(Me.Label1)
        Me.TabFav.Controls.Add(Me.txtSuchen)
        Me.TabFav.Controls.Add(Me.btnExport)
        Me.TabFav.Controls.Add(Me.btnImport)
        Me.TabFav.Controls.Add(Me.btnLoadList)
        Me.TabFav.Controls.Add(Me.btnRemove)
        Me.TabFav.Controls.Add(Me.btnAdd)
        Me.TabFav.Controls.Add(Me.btnLoadFolder)
        Me.TabFav.Controls.Add(Me.btnClear)
        Me.TabFav.Controls.Add(Me.btnShowIGC)
        Me.TabFav.Controls.Add(Me.btnDeleteIGC)
        Me.TabFav.Controls.Add(Me.lvIGC)
        Me.TabFav.Controls.Add(Me.lvTab)
        Me.TabFav.Location = New System.Drawing.Point(4, 22)
        Me.TabFav.Name = "TabFav"
        Me.TabFav.Size = New System.Drawing.Size(1123, 521)
        Me.TabFav.TabIndex = 0
        Me.TabFav.Text = "Favorites"
        '
        'lv247
        '
        Me.lv247.Location = New System.Drawing.Point(-66, 42)
        Me.lv247.Name = "lv247"
        Me.lv247.Size = New System.Drawing.Size(1144, 413)
        Me.lv247.TabIndex = 13
        Me.lv247.UseCompatibleStateImageBehavior = False
        Me.lv247.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(251, 485)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Search Pilot or CN:"
        '
        'txtSuchen
        '
        Me.txtSuchen.Location = New System.Drawing.Point(355, 481)
        Me.txtSuchen.Name = "txtSuchen"
        Me.txtSuchen.Size = New System.Drawing.Size(238, 20)
        Me.txtSuchen.TabIndex = 11
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(731, 16)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(82, 20)
        Me.btnExport.TabIndex = 10
        Me.btnExport.Text = "Export (CSV)"
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(636, 15)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(82, 20)
        Me.btnImport.TabIndex = 9
        Me.btnImport.Text = "Import (CSV)"
        '
        'btnLoadList
        '
        Me.btnLoadList.Location = New System.Drawing.Point(494, 15)
        Me.btnLoadList.Name = "btnLoadList"
        Me.btnLoadList.Size = New System.Drawing.Size(82, 20)
        Me.btnLoadList.TabIndex = 8
        Me.btnLoadList.Text = "Load List"
        Me.btnLoadList.Visible = False
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(368, 13)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(92, 20)
        Me.btnRemove.TabIndex = 7
        Me.btnRemove.Text = "Remove"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(243, 13)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(92, 20)
        Me.btnAdd.TabIndex = 6
        Me.btnAdd.Text = "Add (IGC)"
        '
        'btnLoadFolder
        '
        Me.btnLoadFolder.Location = New System.Drawing.Point(123, 14)
        Me.btnLoadFolder.Name = "btnLoadFolder"
        Me.btnLoadFolder.Size = New System.Drawing.Size(105, 20)
        Me.btnLoadFolder.TabIndex = 5
        Me.btnLoadFolder.Text = "Load Folder (IGC)"
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(15, 13)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(92, 20)
        Me.btnClear.TabIndex = 4
        Me.btnClear.Text = "Clear List"
        '
        'btnShowIGC
        '
        Me.btnShowIGC.Location = New System.Drawing.Point(631, 478)
        Me.btnShowIGC.Name = "btnShowIGC"
        Me.btnShowIGC.Size = New System.Drawing.Size(142, 28)
        Me.btnShowIGC.TabIndex = 3
        Me.btnShowIGC.Text = "Show IGC"
        '
        'btnDeleteIGC
        '
        Me.btnDeleteIGC.Location = New System.Drawing.Point(68, 480)
        Me.btnDeleteIGC.Name = "btnDeleteIGC"
        Me.btnDeleteIGC.Size = New System.Drawing.Size(143, 25)
        Me.btnDeleteIGC.TabIndex = 2
        Me.btnDeleteIGC.Text = "Delete IGC"
        '
        'lvIGC
        '
        Me.lvIGC.Location = New System.Drawing.Point(64, 379)
        Me.lvIGC.Name = "lvIGC"
        Me.lvIGC.Size = New System.Drawing.Size(707, 76)
        Me.lvIGC.TabIndex = 1
        Me.lvIGC.UseCompatibleStateImageBehavior = False
        '
        'lvTab
        '
        Me.lvTab.Location = New System.Drawing.Point(13, 42)
        Me.lvTab.Name = "lvTab"
        Me.lvTab.Size = New System.Drawing.Size(1103, 330)
        Me.lvTab.TabIndex = 0
        Me.lvTab.UseCompatibleStateImageBehavior = False
        '
        'TabCalc
        '
        Me.TabCalc.Controls.Add(Me.btnShowPoints)
        Me.TabCalc.Controls.Add(Me.lblFactor)
        Me.TabCalc.Controls.Add(Me.txtAvg)
        Me.TabCalc.Controls.Add(Me.chkAvg)
        Me.TabCalc.Controls.Add(Me.GroupBox2)
        Me.TabCalc.Controls.Add(Me.gbCompParameters)
        Me.TabCalc.Controls.Add(Me.coComp)
        Me.TabCalc.Controls.Add(Me.gbDayParameters)
        Me.TabCalc.Controls.Add(Me.btnCalc)
        Me.TabCalc.Controls.Add(Me.GroupBox1)
        Me.TabCalc.Location = New System.Drawing.Point(4, 22)
        Me.TabCalc.Name = "TabCalc"
        Me.TabCalc.Size = New System.Drawing.Size(1123, 521)
        Me.TabCalc.TabIndex = 3
        Me.TabCalc.Text = "Calculation"
        '
        'btnShowPoints
        '
        Me.btnShowPoints.Location = New System.Drawing.Point(703, 53)
        Me.btnShowPoints.Name = "btnShowPoints"
        Me.btnShowPoints.Size = New System.Drawing.Size(103, 28)
        Me.btnShowPoints.TabIndex = 9
        Me.btnShowPoints.Text = "Show Points"
        '
        'lblFactor
        '
        Me.lblFactor.AutoSize = True
        Me.lblFactor.Location = New System.Drawing.Point(581, 42)
        Me.lblFactor.Name = "lblFactor"
        Me.lblFactor.Size = New System.Drawing.Size(31, 13)
        Me.lblFactor.TabIndex = 8
        Me.lblFactor.Text = "F = 0"
        Me.lblFactor.Visible = False
        '
        'txtAvg
        '
        Me.txtAvg.Location = New System.Drawing.Point(508, 40)
        Me.txtAvg.Name = "txtAvg"
        Me.txtAvg.Size = New System.Drawing.Size(37, 20)
        Me.txtAvg.TabIndex = 7
        Me.txtAvg.Text = "750"
        Me.txtAvg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAvg.Visible = False
        '
        'chkAvg
        '
        Me.chkAvg.Location = New System.Drawing.Point(411, 35)
        Me.chkAvg.Name = "chkAvg"
        Me.chkAvg.Size = New System.Drawing.Size(89, 28)
        Me.chkAvg.TabIndex = 6
        Me.chkAvg.Text = "Set Average"
        Me.chkAvg.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtCrashPenalty)
        Me.GroupBox2.Controls.Add(Me.chkCrashPenalty)
        Me.GroupBox2.Controls.Add(Me.chkCrashPoints)
        Me.GroupBox2.Location = New System.Drawing.Point(38, 65)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(332, 65)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Crash "
        '
        'txtCrashPenalty
        '
        Me.txtCrashPenalty.Location = New System.Drawing.Point(231, 26)
        Me.txtCrashPenalty.Name = "txtCrashPenalty"
        Me.txtCrashPenalty.Size = New System.Drawing.Size(75, 20)
        Me.txtCrashPenalty.TabIndex = 2
        Me.txtCrashPenalty.Text = "200"
        Me.txtCrashPenalty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkCrashPenalty
        '
        Me.chkCrashPenalty.Location = New System.Drawing.Point(143, 27)
        Me.chkCrashPenalty.Name = "chkCrashPenalty"
        Me.chkCrashPenalty.Size = New System.Drawing.Size(65, 22)
        Me.chkCrashPenalty.TabIndex = 1
        Me.chkCrashPenalty.Text = "Penalty"
        '
        'chkCrashPoints
        '
        Me.chkCrashPoints.Location = New System.Drawing.Point(12, 26)
        Me.chkCrashPoints.Name = "chkCrashPoints"
        Me.chkCrashPoints.Size = New System.Drawing.Size(112, 23)
        Me.chkCrashPoints.TabIndex = 0
        Me.chkCrashPoints.Text = "Calculate Points"
        '
        'gbCompParameters
        '
        Me.gbCompParameters.Controls.Add(Me.picShowPoints)
        Me.gbCompParameters.Controls.Add(Me.Panel1)
        Me.gbCompParameters.Controls.Add(Me.txtSuchString)
        Me.gbCompParameters.Controls.Add(Me.btnSucheNext)
        Me.gbCompParameters.Controls.Add(Me.btnSuche)
        Me.gbCompParameters.Controls.Add(Me.lblTotal)
        Me.gbCompParameters.Controls.Add(Me.Label18)
        Me.gbCompParameters.Controls.Add(Me.lblPenalties)
        Me.gbCompParameters.Controls.Add(Me.Label17)
        Me.gbCompParameters.Controls.Add(Me.lblFPd)
        Me.gbCompParameters.Controls.Add(Me.Label16)
        Me.gbCompParameters.Controls.Add(Me.lblFPV)
        Me.gbCompParameters.Controls.Add(Me.Label15)
        Me.gbCompParameters.Controls.Add(Me.lblvh)
        Me.gbCompParameters.Controls.Add(Me.lblSpeed)
        Me.gbCompParameters.Controls.Add(Me.lblDh)
        Me.gbCompParameters.Controls.Add(Me.lblDistance)
        Me.gbCompParameters.Controls.Add(Me.lblHandicap)
        Me.gbCompParameters.Controls.Add(Me.lblFinish)
        Me.gbCompParameters.Controls.Add(Me.Label13)
        Me.gbCompParameters.Controls.Add(Me.Label12)
        Me.gbCompParameters.Controls.Add(Me.Label11)
        Me.gbCompParameters.Controls.Add(Me.Label10)
        Me.gbCompParameters.Controls.Add(Me.Label9)
        Me.gbCompParameters.Controls.Add(Me.Label8)
        Me.gbCompParameters.Location = New System.Drawing.Point(411, 132)
        Me.gbCompParameters.Name = "gbCompParameters"
        Me.gbCompParameters.Size = New System.Drawing.Size(396, 378)
        Me.gbCompParameters.TabIndex = 4
        Me.gbCompParameters.TabStop = False
        Me.gbCompParameters.Text = "Competitor Parameters"
        '
        'picShowPoints
        '
        Me.picShowPoints.BackColor = System.Drawing.Color.White
        Me.picShowPoints.Location = New System.Drawing.Point(-1, 0)
        Me.picShowPoints.Name = "picShowPoints"
        Me.picShowPoints.Size = New System.Drawing.Size(402, 380)
        Me.picShowPoints.TabIndex = 10
        Me.picShowPoints.TabStop = False
        Me.picShowPoints.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(1, 319)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(394, 1)
        Me.Panel1.TabIndex = 28
        '
        'txtSuchString
        '
        Me.txtSuchString.Location = New System.Drawing.Point(115, 342)
        Me.txtSuchString.Name = "txtSuchString"
        Me.txtSuchString.Size = New System.Drawing.Size(175, 20)
        Me.txtSuchString.TabIndex = 27
        '
        'btnSucheNext
        '
        Me.btnSucheNext.Location = New System.Drawing.Point(304, 343)
        Me.btnSucheNext.Name = "btnSucheNext"
        Me.btnSucheNext.Size = New System.Drawing.Size(70, 18)
        Me.btnSucheNext.TabIndex = 26
        Me.btnSucheNext.Text = "Next"
        '
        'btnSuche
        '
        Me.btnSuche.Location = New System.Drawing.Point(20, 341)
        Me.btnSuche.Name = "btnSuche"
        Me.btnSuche.Size = New System.Drawing.Size(75, 21)
        Me.btnSuche.TabIndex = 25
        Me.btnSuche.Text = "Search"
        '
        'lblTotal
        '
        Me.lblTotal.BackColor = System.Drawing.Color.White
        Me.lblTotal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotal.Location = New System.Drawing.Point(232, 284)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(138, 24)
        Me.lblTotal.TabIndex = 24
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(14, 284)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(207, 24)
        Me.Label18.TabIndex = 23
        Me.Label18.Text = "Total Points:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPenalties
        '
        Me.lblPenalties.BackColor = System.Drawing.Color.White
        Me.lblPenalties.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPenalties.Location = New System.Drawing.Point(234, 249)
        Me.lblPenalties.Name = "lblPenalties"
        Me.lblPenalties.Size = New System.Drawing.Size(138, 24)
        Me.lblPenalties.TabIndex = 22
        Me.lblPenalties.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(16, 251)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(207, 24)
        Me.Label17.TabIndex = 21
        Me.Label17.Text = "Penalties:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFPd
        '
        Me.lblFPd.BackColor = System.Drawing.Color.White
        Me.lblFPd.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFPd.Location = New System.Drawing.Point(234, 222)
        Me.lblFPd.Name = "lblFPd"
        Me.lblFPd.Size = New System.Drawing.Size(138, 24)
        Me.lblFPd.TabIndex = 20
        Me.lblFPd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(16, 224)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(207, 24)
        Me.Label16.TabIndex = 19
        Me.Label16.Text = "F * Dist. Points (F*Pd):"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFPV
        '
        Me.lblFPV.BackColor = System.Drawing.Color.White
        Me.lblFPV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFPV.Location = New System.Drawing.Point(234, 194)
        Me.lblFPV.Name = "lblFPV"
        Me.lblFPV.Size = New System.Drawing.Size(138, 24)
        Me.lblFPV.TabIndex = 18
        Me.lblFPV.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(16, 196)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(207, 24)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "F * Speed Points (F*Pv):"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblvh
        '
        Me.lblvh.BackColor = System.Drawing.Color.White
        Me.lblvh.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblvh.Location = New System.Drawing.Point(234, 166)
        Me.lblvh.Name = "lblvh"
        Me.lblvh.Size = New System.Drawing.Size(138, 24)
        Me.lblvh.TabIndex = 16
        Me.lblvh.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSpeed
        '
        Me.lblSpeed.BackColor = System.Drawing.Color.White
        Me.lblSpeed.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSpeed.Location = New System.Drawing.Point(234, 139)
        Me.lblSpeed.Name = "lblSpeed"
        Me.lblSpeed.Size = New System.Drawing.Size(138, 24)
        Me.lblSpeed.TabIndex = 15
        Me.lblSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDh
        '
        Me.lblDh.BackColor = System.Drawing.Color.White
        Me.lblDh.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDh.Location = New System.Drawing.Point(234, 110)
        Me.lblDh.Name = "lblDh"
        Me.lblDh.Size = New System.Drawing.Size(138, 24)
        Me.lblDh.TabIndex = 14
        Me.lblDh.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDistance
        '
        Me.lblDistance.BackColor = System.Drawing.Color.White
        Me.lblDistance.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDistance.Location = New System.Drawing.Point(234, 82)
        Me.lblDistance.Name = "lblDistance"
        Me.lblDistance.Size = New System.Drawing.Size(138, 24)
        Me.lblDistance.TabIndex = 13
        Me.lblDistance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHandicap
        '
        Me.lblHandicap.BackColor = System.Drawing.Color.White
        Me.lblHandicap.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHandicap.Location = New System.Drawing.Point(234, 55)
        Me.lblHandicap.Name = "lblHandicap"
        Me.lblHandicap.Size = New System.Drawing.Size(138, 24)
        Me.lblHandicap.TabIndex = 12
        Me.lblHandicap.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFinish
        '
        Me.lblFinish.BackColor = System.Drawing.Color.White
        Me.lblFinish.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFinish.Location = New System.Drawing.Point(234, 26)
        Me.lblFinish.Name = "lblFinish"
        Me.lblFinish.Size = New System.Drawing.Size(138, 24)
        Me.lblFinish.TabIndex = 11
        Me.lblFinish.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(16, 167)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(207, 24)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "Corected Speed (vh):"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(16, 139)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(207, 24)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "Speed:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(16, 110)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(207, 24)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Corrected Distance (Dh):"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(16, 82)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(207, 24)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Distance:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 55)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(207, 24)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Handicap (min. Index/Index):"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 26)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(207, 24)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Status:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'coComp
        '
        Me.coComp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coComp.Location = New System.Drawing.Point(409, 91)
        Me.coComp.Name = "coComp"
        Me.coComp.Size = New System.Drawing.Size(399, 21)
        Me.coComp.TabIndex = 3
        '
        'gbDayParameters
        '
        Me.gbDayParameters.Controls.Add(Me.txtAvgPts)
        Me.gbDayParameters.Controls.Add(Me.Label14)
        Me.gbDayParameters.Controls.Add(Me.txtPdm)
        Me.gbDayParameters.Controls.Add(Me.Label7)
        Me.gbDayParameters.Controls.Add(Me.txtPvm)
        Me.gbDayParameters.Controls.Add(Me.Label6)
        Me.gbDayParameters.Controls.Add(Me.txtDay)
        Me.gbDayParameters.Controls.Add(Me.ChkDay)
        Me.gbDayParameters.Controls.Add(Me.txtPm)
        Me.gbDayParameters.Controls.Add(Me.chkPm)
        Me.gbDayParameters.Controls.Add(Me.txtDo)
        Me.gbDayParameters.Controls.Add(Me.chkDo)
        Me.gbDayParameters.Controls.Add(Me.txtn2n)
        Me.gbDayParameters.Controls.Add(Me.chkn2n)
        Me.gbDayParameters.Controls.Add(Me.txtn1n)
        Me.gbDayParameters.Controls.Add(Me.chkn1n)
        Me.gbDayParameters.Controls.Add(Me.txtDm)
        Me.gbDayParameters.Controls.Add(Me.chkDm)
        Me.gbDayParameters.Controls.Add(Me.txtVo)
        Me.gbDayParameters.Controls.Add(Me.chkVo)
        Me.gbDayParameters.Controls.Add(Me.txtN)
        Me.gbDayParameters.Controls.Add(Me.chkN)
        Me.gbDayParameters.Controls.Add(Me.txtImin)
        Me.gbDayParameters.Controls.Add(Me.chkImin)
        Me.gbDayParameters.Location = New System.Drawing.Point(39, 134)
        Me.gbDayParameters.Name = "gbDayParameters"
        Me.gbDayParameters.Size = New System.Drawing.Size(331, 376)
        Me.gbDayParameters.TabIndex = 2
        Me.gbDayParameters.TabStop = False
        Me.gbDayParameters.Text = "Day Parameters"
        '
        'txtAvgPts
        '
        Me.txtAvgPts.Location = New System.Drawing.Point(210, 346)
        Me.txtAvgPts.Name = "txtAvgPts"
        Me.txtAvgPts.Size = New System.Drawing.Size(100, 20)
        Me.txtAvgPts.TabIndex = 23
        Me.txtAvgPts.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(20, 344)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(177, 24)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "Average Points:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPdm
        '
        Me.txtPdm.Location = New System.Drawing.Point(210, 315)
        Me.txtPdm.Name = "txtPdm"
        Me.txtPdm.Size = New System.Drawing.Size(100, 20)
        Me.txtPdm.TabIndex = 21
        Me.txtPdm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(19, 312)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(177, 24)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "Max. Dist. Points (Pdm):"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPvm
        '
        Me.txtPvm.Location = New System.Drawing.Point(209, 284)
        Me.txtPvm.Name = "txtPvm"
        Me.txtPvm.Size = New System.Drawing.Size(100, 20)
        Me.txtPvm.TabIndex = 19
        Me.txtPvm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(18, 281)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(177, 24)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Max. Speed Points (Pvm):"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDay
        '
        Me.txtDay.Location = New System.Drawing.Point(210, 250)
        Me.txtDay.Name = "txtDay"
        Me.txtDay.Size = New System.Drawing.Size(100, 20)
        Me.txtDay.TabIndex = 17
        Me.txtDay.Text = "1"
        Me.txtDay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ChkDay
        '
        Me.ChkDay.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkDay.Checked = True
        Me.ChkDay.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkDay.Location = New System.Drawing.Point(20, 250)
        Me.ChkDay.Name = "ChkDay"
        Me.ChkDay.Size = New System.Drawing.Size(176, 24)
        Me.ChkDay.TabIndex = 16
        Me.ChkDay.Text = "Day Factor (F):"
        '
        'txtPm
        '
        Me.txtPm.Location = New System.Drawing.Point(209, 221)
        Me.txtPm.Name = "txtPm"
        Me.txtPm.Size = New System.Drawing.Size(100, 20)
        Me.txtPm.TabIndex = 15
        Me.txtPm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkPm
        '
        Me.chkPm.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPm.Location = New System.Drawing.Point(19, 221)
        Me.chkPm.Name = "chkPm"
        Me.chkPm.Size = New System.Drawing.Size(176, 24)
        Me.chkPm.TabIndex = 14
        Me.chkPm.Text = "Max. Points (Pm):"
        '
        'txtDo
        '
        Me.txtDo.Location = New System.Drawing.Point(209, 193)
        Me.txtDo.Name = "txtDo"
        Me.txtDo.Size = New System.Drawing.Size(100, 20)
        Me.txtDo.TabIndex = 13
        Me.txtDo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkDo
        '
        Me.chkDo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDo.Location = New System.Drawing.Point(19, 193)
        Me.chkDo.Name = "chkDo"
        Me.chkDo.Size = New System.Drawing.Size(176, 24)
        Me.chkDo.TabIndex = 12
        Me.chkDo.Text = "Corrected max. Distance (Do):"
        '
        'txtn2n
        '
        Me.txtn2n.Location = New System.Drawing.Point(210, 166)
        Me.txtn2n.Name = "txtn2n"
        Me.txtn2n.Size = New System.Drawing.Size(100, 20)
        Me.txtn2n.TabIndex = 11
        Me.txtn2n.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkn2n
        '
        Me.chkn2n.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkn2n.Location = New System.Drawing.Point(20, 166)
        Me.chkn2n.Name = "chkn2n"
        Me.chkn2n.Size = New System.Drawing.Size(176, 24)
        Me.chkn2n.TabIndex = 10
        Me.chkn2n.Text = "n2/N:"
        '
        'txtn1n
        '
        Me.txtn1n.Location = New System.Drawing.Point(211, 110)
        Me.txtn1n.Name = "txtn1n"
        Me.txtn1n.Size = New System.Drawing.Size(100, 20)
        Me.txtn1n.TabIndex = 9
        Me.txtn1n.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkn1n
        '
        Me.chkn1n.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkn1n.Location = New System.Drawing.Point(21, 110)
        Me.chkn1n.Name = "chkn1n"
        Me.chkn1n.Size = New System.Drawing.Size(176, 24)
        Me.chkn1n.TabIndex = 8
        Me.chkn1n.Text = "n1/N:"
        '
        'txtDm
        '
        Me.txtDm.Location = New System.Drawing.Point(210, 82)
        Me.txtDm.Name = "txtDm"
        Me.txtDm.Size = New System.Drawing.Size(100, 20)
        Me.txtDm.TabIndex = 7
        Me.txtDm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkDm
        '
        Me.chkDm.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDm.Location = New System.Drawing.Point(20, 82)
        Me.chkDm.Name = "chkDm"
        Me.chkDm.Size = New System.Drawing.Size(176, 24)
        Me.chkDm.TabIndex = 6
        Me.chkDm.Text = "Corrected min. Distance (Dm):"
        '
        'txtVo
        '
        Me.txtVo.Location = New System.Drawing.Point(209, 139)
        Me.txtVo.Name = "txtVo"
        Me.txtVo.Size = New System.Drawing.Size(100, 20)
        Me.txtVo.TabIndex = 5
        Me.txtVo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkVo
        '
        Me.chkVo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkVo.Location = New System.Drawing.Point(19, 139)
        Me.chkVo.Name = "chkVo"
        Me.chkVo.Size = New System.Drawing.Size(176, 24)
        Me.chkVo.TabIndex = 4
        Me.chkVo.Text = "Corrected max. Speed (Vo):"
        '
        'txtN
        '
        Me.txtN.Location = New System.Drawing.Point(208, 53)
        Me.txtN.Name = "txtN"
        Me.txtN.Size = New System.Drawing.Size(100, 20)
        Me.txtN.TabIndex = 3
        Me.txtN.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkN
        '
        Me.chkN.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkN.Location = New System.Drawing.Point(18, 53)
        Me.chkN.Name = "chkN"
        Me.chkN.Size = New System.Drawing.Size(176, 24)
        Me.chkN.TabIndex = 2
        Me.chkN.Text = "Number of Competitiors (N):"
        '
        'txtImin
        '
        Me.txtImin.Location = New System.Drawing.Point(208, 23)
        Me.txtImin.Name = "txtImin"
        Me.txtImin.Size = New System.Drawing.Size(100, 20)
        Me.txtImin.TabIndex = 1
        Me.txtImin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkImin
        '
        Me.chkImin.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkImin.Location = New System.Drawing.Point(18, 23)
        Me.chkImin.Name = "chkImin"
        Me.chkImin.Size = New System.Drawing.Size(176, 24)
        Me.chkImin.TabIndex = 0
        Me.chkImin.Text = "Min. Index:"
        '
        'btnCalc
        '
        Me.btnCalc.Location = New System.Drawing.Point(701, 10)
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.Size = New System.Drawing.Size(106, 30)
        Me.btnCalc.TabIndex = 1
        Me.btnCalc.Text = "Calculate"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtPmax)
        Me.GroupBox1.Controls.Add(Me.chkP1000)
        Me.GroupBox1.Controls.Add(Me.chkIndex)
        Me.GroupBox1.Location = New System.Drawing.Point(36, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(333, 51)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Calculation Parameters"
        '
        'txtPmax
        '
        Me.txtPmax.Location = New System.Drawing.Point(232, 21)
        Me.txtPmax.Name = "txtPmax"
        Me.txtPmax.Size = New System.Drawing.Size(74, 20)
        Me.txtPmax.TabIndex = 2
        Me.txtPmax.Text = "1000"
        Me.txtPmax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkP1000
        '
        Me.chkP1000.Checked = True
        Me.chkP1000.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkP1000.Location = New System.Drawing.Point(145, 21)
        Me.chkP1000.Name = "chkP1000"
        Me.chkP1000.Size = New System.Drawing.Size(56, 19)
        Me.chkP1000.TabIndex = 1
        Me.chkP1000.Text = "Pmax:"
        '
        'chkIndex
        '
        Me.chkIndex.Location = New System.Drawing.Point(11, 22)
        Me.chkIndex.Name = "chkIndex"
        Me.chkIndex.Size = New System.Drawing.Size(104, 19)
        Me.chkIndex.TabIndex = 0
        Me.chkIndex.Text = "Consider Index"
        '
        'TabFilter
        '
        Me.TabFilter.Controls.Add(Me.btnResetFilter)
        Me.TabFilter.Controls.Add(Me.btnRemoveNotFilt)
        Me.TabFilter.Controls.Add(Me.btnFilter)
        Me.TabFilter.Controls.Add(Me.coNotFilt)
        Me.TabFilter.Controls.Add(Me.Label5)
        Me.TabFilter.Controls.Add(Me.Label4)
        Me.TabFilter.Controls.Add(Me.coRefFPl)
        Me.TabFilter.Controls.Add(Me.Label3)
        Me.TabFilter.Controls.Add(Me.lblValiCon)
        Me.TabFilter.Controls.Add(Me.chkValiCon)
        Me.TabFilter.Controls.Add(Me.Label2)
        Me.TabFilter.Controls.Add(Me.liFile)
        Me.TabFilter.Controls.Add(Me.chkRef)
        Me.TabFilter.Location = New System.Drawing.Point(4, 22)
        Me.TabFilter.Name = "TabFilter"
        Me.TabFilter.Size = New System.Drawing.Size(1123, 521)
        Me.TabFilter.TabIndex = 2
        Me.TabFilter.Text = "Filter"
        '
        'btnResetFilter
        '
        Me.btnResetFilter.Location = New System.Drawing.Point(634, 10)
        Me.btnResetFilter.Name = "btnResetFilter"
        Me.btnResetFilter.Size = New System.Drawing.Size(152, 27)
        Me.btnResetFilter.TabIndex = 18
        Me.btnResetFilter.Text = "Reset not filtered file list"
        '
        'btnRemoveNotFilt
        '
        Me.btnRemoveNotFilt.Location = New System.Drawing.Point(431, 98)
        Me.btnRemoveNotFilt.Name = "btnRemoveNotFilt"
        Me.btnRemoveNotFilt.Size = New System.Drawing.Size(362, 25)
        Me.btnRemoveNotFilt.TabIndex = 17
        Me.btnRemoveNotFilt.Text = "Remove not filtered files from favorite list"
        '
        'btnFilter
        '
        Me.btnFilter.Location = New System.Drawing.Point(430, 10)
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Size = New System.Drawing.Size(141, 27)
        Me.btnFilter.TabIndex = 16
        Me.btnFilter.Text = "Filter"
        '
        'coNotFilt
        '
        Me.coNotFilt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coNotFilt.Location = New System.Drawing.Point(525, 64)
        Me.coNotFilt.Name = "coNotFilt"
        Me.coNotFilt.Size = New System.Drawing.Size(265, 21)
        Me.coNotFilt.TabIndex = 15
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(433, 67)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Not filtered files:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(13, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 22)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Reference:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'coRefFPl
        '
        Me.coRefFPl.Location = New System.Drawing.Point(79, 14)
        Me.coRefFPl.Name = "coRefFPl"
        Me.coRefFPl.Size = New System.Drawing.Size(288, 21)
        Me.coRefFPl.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Location = New System.Drawing.Point(437, 171)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 17)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "ValiCon: "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblValiCon
        '
        Me.lblValiCon.BackColor = System.Drawing.Color.White
        Me.lblValiCon.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblValiCon.Location = New System.Drawing.Point(500, 171)
        Me.lblValiCon.Name = "lblValiCon"
        Me.lblValiCon.Size = New System.Drawing.Size(90, 17)
        Me.lblValiCon.TabIndex = 10
        Me.lblValiCon.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkValiCon
        '
        Me.chkValiCon.BackColor = System.Drawing.Color.White
        Me.chkValiCon.Checked = True
        Me.chkValiCon.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkValiCon.Location = New System.Drawing.Point(13, 43)
        Me.chkValiCon.Name = "chkValiCon"
        Me.chkValiCon.Size = New System.Drawing.Size(140, 22)
        Me.chkValiCon.TabIndex = 9
        Me.chkValiCon.Text = "ValiCon Check"
        Me.chkValiCon.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(434, 143)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(174, 24)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "List shows differences to Ref-file"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'liFile
        '
        Me.liFile.Location = New System.Drawing.Point(435, 191)
        Me.liFile.Name = "liFile"
        Me.liFile.Size = New System.Drawing.Size(359, 316)
        Me.liFile.TabIndex = 4
        '
        'chkRef
        '
        Me.chkRef.CheckOnClick = True
        Me.chkRef.Location = New System.Drawing.Point(11, 75)
        Me.chkRef.Name = "chkRef"
        Me.chkRef.Size = New System.Drawing.Size(357, 424)
        Me.chkRef.TabIndex = 0
        '
        'TabFavControl
        '
        Me.TabFavControl.Controls.Add(Me.btnResetControl)
        Me.TabFavControl.Controls.Add(Me.Label20)
        Me.TabFavControl.Controls.Add(Me.Label19)
        Me.TabFavControl.Controls.Add(Me.btnRemoveCSV)
        Me.TabFavControl.Controls.Add(Me.txtFileRaceID)
        Me.TabFavControl.Controls.Add(Me.lvControl)
        Me.TabFavControl.Controls.Add(Me.btnCloseFavControl)
        Me.TabFavControl.Location = New System.Drawing.Point(4, 22)
        Me.TabFavControl.Name = "TabFavControl"
        Me.TabFavControl.Size = New System.Drawing.Size(1123, 521)
        Me.TabFavControl.TabIndex = 4
        Me.TabFavControl.Text = "Control"
        '
        'btnResetControl
        '
        Me.btnResetControl.Location = New System.Drawing.Point(643, 364)
        Me.btnResetControl.Name = "btnResetControl"
        Me.btnResetControl.Size = New System.Drawing.Size(107, 35)
        Me.btnResetControl.TabIndex = 6
        Me.btnResetControl.Text = "Reset"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(62, 317)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(59, 13)
        Me.Label20.TabIndex = 5
        Me.Label20.Text = "Information"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(61, 10)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(59, 13)
        Me.Label19.TabIndex = 4
        Me.Label19.Text = "Control List"
        '
        'btnRemoveCSV
        '
        Me.btnRemoveCSV.Location = New System.Drawing.Point(645, 423)
        Me.btnRemoveCSV.Name = "btnRemoveCSV"
        Me.btnRemoveCSV.Size = New System.Drawing.Size(107, 35)
        Me.btnRemoveCSV.TabIndex = 3
        Me.btnRemoveCSV.Text = "Remove Valid CSV"
        '
        'txtFileRaceID
        '
        Me.txtFileRaceID.Location = New System.Drawing.Point(61, 337)
        Me.txtFileRaceID.Multiline = True
        Me.txtFileRaceID.Name = "txtFileRaceID"
        Me.txtFileRaceID.Size = New System.Drawing.Size(486, 168)
        Me.txtFileRaceID.TabIndex = 2
        '
        'lvControl
        '
        Me.lvControl.Location = New System.Drawing.Point(61, 38)
        Me.lvControl.Name = "lvControl"
        Me.lvControl.Size = New System.Drawing.Size(688, 265)
        Me.lvControl.TabIndex = 1
        Me.lvControl.UseCompatibleStateImageBehavior = False
        '
        'btnCloseFavControl
        '
        Me.btnCloseFavControl.Location = New System.Drawing.Point(645, 474)
        Me.btnCloseFavControl.Name = "btnCloseFavControl"
        Me.btnCloseFavControl.Size = New System.Drawing.Size(107, 34)
        Me.btnCloseFavControl.TabIndex = 0
        Me.btnCloseFavControl.Text = "Close"
        '
        'SaveFileDialog
        '
        Me.SaveFileDialog.CheckFileExists = True
        Me.SaveFileDialog.DefaultExt = "CSV"
        '
        'frmFavorites
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1144, 559)
        Me.Controls.Add(Me.TabControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenuFav
        Me.Name = "frmFavorites"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Favorites"
        Me.TabControl.ResumeLayout(False)
        Me.TabFav.ResumeLayout(False)
        Me.TabFav.PerformLayout()
        Me.TabCalc.ResumeLayout(False)
        Me.TabCalc.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.gbCompParameters.ResumeLayout(False)
        Me.gbCompParameters.PerformLayout()
        CType(Me.picShowPoints, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDayParameters.ResumeLayout(False)
        Me.gbDayParameters.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabFilter.ResumeLayout(False)
        Me.TabFilter.PerformLayout()
        Me.TabFavControl.ResumeLayout(False)
        Me.TabFavControl.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
