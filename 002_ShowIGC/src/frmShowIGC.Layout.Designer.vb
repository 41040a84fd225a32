Partial Class frmShowIGC
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmShowIGC))
        Me.paKontroll = New System.Windows.Forms.Panel
        Me.txtGL = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.chkPenZ = New System.Windows.Forms.CheckBox
        Me.chkVisibleGreen = New System.Windows.Forms.CheckBox
        Me.chkVisibleBlue = New System.Windows.Forms.CheckBox
        Me.chkVisibleRed = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.chkShowSection = New System.Windows.Forms.CheckBox
        Me.chkShowSpecial = New System.Windows.Forms.CheckBox
        Me.chkShowSummary = New System.Windows.Forms.CheckBox
        Me.chkShowActual = New System.Windows.Forms.CheckBox
        Me.coAktiv = New System.Windows.Forms.ComboBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.optFlightTime = New System.Windows.Forms.RadioButton
        Me.optUTC = New System.Windows.Forms.RadioButton
        Me.chkAutoScroll = New System.Windows.Forms.CheckBox
        Me.lblZoom = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.hsZoom = New System.Windows.Forms.HScrollBar
        Me.txtLa = New System.Windows.Forms.TextBox
        Me.txtBr = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.picBaro = New System.Windows.Forms.PictureBox
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.paContainer = New System.Windows.Forms.Panel
        Me.paMap = New System.Windows.Forms.Panel
        Me.lblDist = New System.Windows.Forms.Label
        Me.picMap = New System.Windows.Forms.PictureBox
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.paRight = New System.Windows.Forms.Panel
        Me.gridAus = New System.Windows.Forms.DataGridView
        Me.paTime = New System.Windows.Forms.Panel
        Me.paZero = New System.Windows.Forms.Panel
        Me.paBlue = New System.Windows.Forms.Panel
        Me.lblTimeGreenGain = New System.Windows.Forms.Label
        Me.lblTimeGreenLoss = New System.Windows.Forms.Label
        Me.lblTimeBlueLoss = New System.Windows.Forms.Label
        Me.lblTimeBlueGain = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.paGreen = New System.Windows.Forms.Panel
        Me.txtBox = New System.Windows.Forms.TextBox
        Me.mnuHaupt = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuLoadMap = New System.Windows.Forms.MenuItem
        Me.mnuCalibrate = New System.Windows.Forms.MenuItem
        Me.mnuSection = New System.Windows.Forms.MenuItem
        Me.mnuRemoveMap = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuMap25 = New System.Windows.Forms.MenuItem
        Me.mnuMap50 = New System.Windows.Forms.MenuItem
        Me.mnuMap100 = New System.Windows.Forms.MenuItem
        Me.mnuMap150 = New System.Windows.Forms.MenuItem
        Me.mnuMap200 = New System.Windows.Forms.MenuItem
        Me.mnuIniPath = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuLoadTrack = New System.Windows.Forms.MenuItem
        Me.mnuLoadRedTrack = New System.Windows.Forms.MenuItem
        Me.mnuLoadBlueTrack = New System.Windows.Forms.MenuItem
        Me.mnuLoadGreenTrack = New System.Windows.Forms.MenuItem
        Me.mnuMultipleTracks = New System.Windows.Forms.MenuItem
        Me.mnuTPEvaluation = New System.Windows.Forms.MenuItem
        Me.mnuCylinder = New System.Windows.Forms.MenuItem
        Me.mnuSector = New System.Windows.Forms.MenuItem
        Me.mnuDeleteAll = New System.Windows.Forms.MenuItem
        Me.mnuFTRtoIGC = New System.Windows.Forms.MenuItem
        Me.mnuIGCPilot = New System.Windows.Forms.MenuItem
        Me.mnuFavorites = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuFlightDatasRed = New System.Windows.Forms.MenuItem
        Me.mnuFlightDatasBlus = New System.Windows.Forms.MenuItem
        Me.mnuFlightDatasGreen = New System.Windows.Forms.MenuItem
        Me.mnuTaskData = New System.Windows.Forms.MenuItem
        Me.mnuBarogram = New System.Windows.Forms.MenuItem
        Me.mnuWind = New System.Windows.Forms.MenuItem
        Me.mnuWiSpeed = New System.Windows.Forms.MenuItem
        Me.mnuWiFrom = New System.Windows.Forms.MenuItem
        Me.mnuTimeCompare = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuAnimation = New System.Windows.Forms.MenuItem
        Me.mnuAniSpeed1 = New System.Windows.Forms.MenuItem
        Me.mnuAniSpeed2 = New System.Windows.Forms.MenuItem
        Me.mnuAniSpeed4 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuEnergy = New System.Windows.Forms.MenuItem
        Me.mnuTimeInterval = New System.Windows.Forms.MenuItem
        Me.mnuSGD = New System.Windows.Forms.MenuItem
        Me.mnuTeam = New System.Windows.Forms.MenuItem
        Me.mnuCompetition = New System.Windows.Forms.MenuItem
        Me.mnuStatistics = New System.Windows.Forms.MenuItem
        Me.mnuManual = New System.Windows.Forms.MenuItem
        Me.mnuInfo = New System.Windows.Forms.MenuItem
        Me.diaOpenFile = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDia = New System.Windows.Forms.FolderBrowserDialog
        Me.paKontroll.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.picBaro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.paContainer.SuspendLayout()
        Me.paMap.SuspendLayout()
        CType(Me.picMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.paRight.SuspendLayout()
        CType(Me.gridAus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.paTime.SuspendLayout()
        Me.SuspendLayout()
        '
        'paKontroll
        '
        Me.paKontroll.BackColor = System.Drawing.Color.Silver
        Me.paKontroll.Controls.Add(Me.txtGL)
        Me.paKontroll.Controls.Add(Me.Label6)
        Me.paKontroll.Controls.Add(Me.Panel3)
        Me.paKontroll.Controls.Add(Me.Label4)
        Me.paKontroll.Controls.Add(Me.Panel2)
        Me.paKontroll.Controls.Add(Me.coAktiv)
        Me.paKontroll.Controls.Add(Me.Panel1)
        Me.paKontroll.Controls.Add(Me.chkAutoScroll)
        Me.paKontroll.Controls.Add(Me.lblZoom)
        Me.paKontroll.Controls.Add(Me.Label3)
        Me.paKontroll.Controls.Add(Me.hsZoom)
        Me.paKontroll.Controls.Add(Me.txtLa)
        Me.paKontroll.Controls.Add(Me.txtBr)
        Me.paKontroll.Controls.Add(Me.Label2)
        Me.paKontroll.Controls.Add(Me.Label1)
        Me.paKontroll.Dock = System.Windows.Forms.DockStyle.Top
        Me.paKontroll.Location = New System.Drawing.Point(0, 0)
        Me.paKontroll.Name = "paKontroll"
        Me.paKontroll.Size = New System.Drawing.Size(976, 52)
        Me.paKontroll.TabIndex = 0
        '
        'txtGL
        '
        Me.txtGL.Location = New System.Drawing.Point(126, 25)
        Me.txtGL.Name = "txtGL"
        Me.txtGL.Size = New System.Drawing.Size(64, 20)
        Me.txtGL.TabIndex = 14
        Me.txtGL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Silver
        Me.Label6.Location = New System.Drawing.Point(126, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Groundlevel"
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.chkPenZ)
        Me.Panel3.Controls.Add(Me.chkVisibleGreen)
        Me.Panel3.Controls.Add(Me.chkVisibleBlue)
        Me.Panel3.Controls.Add(Me.chkVisibleRed)
        Me.Panel3.Location = New System.Drawing.Point(697, 24)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(264, 24)
        Me.Panel3.TabIndex = 12
        '
        'chkPenZ
        '
        Me.chkPenZ.AutoSize = True
        Me.chkPenZ.Checked = True
        Me.chkPenZ.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPenZ.Location = New System.Drawing.Point(163, 1)
        Me.chkPenZ.Name = "chkPenZ"
        Me.chkPenZ.Size = New System.Drawing.Size(94, 17)
        Me.chkPenZ.TabIndex = 3
        Me.chkPenZ.Text = "Penalty Zones"
        Me.chkPenZ.UseVisualStyleBackColor = True
        '
        'chkVisibleGreen
        '
        Me.chkVisibleGreen.Checked = True
        Me.chkVisibleGreen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVisibleGreen.Location = New System.Drawing.Point(101, 0)
        Me.chkVisibleGreen.Name = "chkVisibleGreen"
        Me.chkVisibleGreen.Size = New System.Drawing.Size(56, 20)
        Me.chkVisibleGreen.TabIndex = 2
        Me.chkVisibleGreen.Text = "Green"
        '
        'chkVisibleBlue
        '
        Me.chkVisibleBlue.Checked = True
        Me.chkVisibleBlue.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVisibleBlue.Location = New System.Drawing.Point(48, 0)
        Me.chkVisibleBlue.Name = "chkVisibleBlue"
        Me.chkVisibleBlue.Size = New System.Drawing.Size(48, 20)
        Me.chkVisibleBlue.TabIndex = 1
        Me.chkVisibleBlue.Text = "Blue"
        '
        'chkVisibleRed
        '
        Me.chkVisibleRed.Checked = True
        Me.chkVisibleRed.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVisibleRed.Location = New System.Drawing.Point(0, 0)
        Me.chkVisibleRed.Name = "chkVisibleRed"
        Me.chkVisibleRed.Size = New System.Drawing.Size(53, 20)
        Me.chkVisibleRed.TabIndex = 0
        Me.chkVisibleRed.Text = "Red"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(815, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Visible"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.chkShowSection)
        Me.Panel2.Controls.Add(Me.chkShowSpecial)
        Me.Panel2.Controls.Add(Me.chkShowSummary)
        Me.Panel2.Controls.Add(Me.chkShowActual)
        Me.Panel2.Location = New System.Drawing.Point(537, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(156, 44)
        Me.Panel2.TabIndex = 10
        '
        'chkShowSection
        '
        Me.chkShowSection.Location = New System.Drawing.Point(88, 0)
        Me.chkShowSection.Name = "chkShowSection"
        Me.chkShowSection.Size = New System.Drawing.Size(64, 20)
        Me.chkShowSection.TabIndex = 3
        Me.chkShowSection.Text = "Section"
        '
        'chkShowSpecial
        '
        Me.chkShowSpecial.Location = New System.Drawing.Point(88, 24)
        Me.chkShowSpecial.Name = "chkShowSpecial"
        Me.chkShowSpecial.Size = New System.Drawing.Size(64, 16)
        Me.chkShowSpecial.TabIndex = 2
        Me.chkShowSpecial.Text = "Special"
        '
        'chkShowSummary
        '
        Me.chkShowSummary.Location = New System.Drawing.Point(4, 24)
        Me.chkShowSummary.Name = "chkShowSummary"
        Me.chkShowSummary.Size = New System.Drawing.Size(76, 16)
        Me.chkShowSummary.TabIndex = 1
        Me.chkShowSummary.Text = "Summary"
        '
        'chkShowActual
        '
        Me.chkShowActual.Checked = True
        Me.chkShowActual.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowActual.Location = New System.Drawing.Point(4, 0)
        Me.chkShowActual.Name = "chkShowActual"
        Me.chkShowActual.Size = New System.Drawing.Size(60, 16)
        Me.chkShowActual.TabIndex = 0
        Me.chkShowActual.Text = "Actual"
        '
        'coAktiv
        '
        Me.coAktiv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.coAktiv.Items.AddRange(New Object() {"Red", "Blue", "Green"})
        Me.coAktiv.Location = New System.Drawing.Point(345, 24)
        Me.coAktiv.Name = "coAktiv"
        Me.coAktiv.Size = New System.Drawing.Size(76, 21)
        Me.coAktiv.TabIndex = 9
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.optFlightTime)
        Me.Panel1.Controls.Add(Me.optUTC)
        Me.Panel1.Location = New System.Drawing.Point(433, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(92, 44)
        Me.Panel1.TabIndex = 8
        '
        'optFlightTime
        '
        Me.optFlightTime.Location = New System.Drawing.Point(8, 24)
        Me.optFlightTime.Name = "optFlightTime"
        Me.optFlightTime.Size = New System.Drawing.Size(80, 16)
        Me.optFlightTime.TabIndex = 1
        Me.optFlightTime.Text = "Task Time"
        '
        'optUTC
        '
        Me.optUTC.Checked = True
        Me.optUTC.Location = New System.Drawing.Point(8, 4)
        Me.optUTC.Name = "optUTC"
        Me.optUTC.Size = New System.Drawing.Size(76, 16)
        Me.optUTC.TabIndex = 0
        Me.optUTC.TabStop = True
        Me.optUTC.Text = "UTC-Time"
        '
        'chkAutoScroll
        '
        Me.chkAutoScroll.Location = New System.Drawing.Point(345, 4)
        Me.chkAutoScroll.Name = "chkAutoScroll"
        Me.chkAutoScroll.Size = New System.Drawing.Size(76, 16)
        Me.chkAutoScroll.TabIndex = 7
        Me.chkAutoScroll.Text = "AutoScroll"
        '
        'lblZoom
        '
        Me.lblZoom.BackColor = System.Drawing.Color.White
        Me.lblZoom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblZoom.Location = New System.Drawing.Point(269, 4)
        Me.lblZoom.Name = "lblZoom"
        Me.lblZoom.Size = New System.Drawing.Size(52, 16)
        Me.lblZoom.TabIndex = 6
        Me.lblZoom.Text = "1"
        Me.lblZoom.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(213, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Zoom:"
        '
        'hsZoom
        '
        Me.hsZoom.LargeChange = 1
        Me.hsZoom.Location = New System.Drawing.Point(197, 28)
        Me.hsZoom.Name = "hsZoom"
        Me.hsZoom.Size = New System.Drawing.Size(136, 16)
        Me.hsZoom.TabIndex = 4
        '
        'txtLa
        '
        Me.txtLa.Location = New System.Drawing.Point(40, 24)
        Me.txtLa.Name = "txtLa"
        Me.txtLa.Size = New System.Drawing.Size(80, 20)
        Me.txtLa.TabIndex = 3
        Me.txtLa.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBr
        '
        Me.txtBr.Location = New System.Drawing.Point(40, 0)
        Me.txtBr.Name = "txtBr"
        Me.txtBr.Size = New System.Drawing.Size(80, 20)
        Me.txtBr.TabIndex = 2
        Me.txtBr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Silver
        Me.Label2.Location = New System.Drawing.Point(8, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Lon.:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Silver
        Me.Label1.Location = New System.Drawing.Point(8, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Lat.:"
        '
        'picBaro
        '
        Me.picBaro.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.picBaro.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.picBaro.Location = New System.Drawing.Point(0, 135)
        Me.picBaro.Name = "picBaro"
        Me.picBaro.Size = New System.Drawing.Size(976, 112)
        Me.picBaro.TabIndex = 2
        Me.picBaro.TabStop = False
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.Silver
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 131)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(976, 4)
        Me.Splitter1.TabIndex = 3
        Me.Splitter1.TabStop = False
        '
        'paContainer
        '
        Me.paContainer.Controls.Add(Me.paMap)
        Me.paContainer.Controls.Add(Me.Splitter2)
        Me.paContainer.Controls.Add(Me.paRight)
        Me.paContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paContainer.Location = New System.Drawing.Point(0, 52)
        Me.paContainer.Name = "paContainer"
        Me.paContainer.Size = New System.Drawing.Size(976, 79)
        Me.paContainer.TabIndex = 4
        '
        'paMap
        '
        Me.paMap.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.paMap.Controls.Add(Me.lblDist)
        Me.paMap.Controls.Add(Me.picMap)
        Me.paMap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.paMap.Location = New System.Drawing.Point(0, 0)
        Me.paMap.Name = "paMap"
        Me.paMap.Size = New System.Drawing.Size(634, 79)
        Me.paMap.TabIndex = 4
        '
        'lblDist
        '
        Me.lblDist.AutoSize = True
        Me.lblDist.BackColor = System.Drawing.Color.White
        Me.lblDist.Location = New System.Drawing.Point(0, 0)
        Me.lblDist.Name = "lblDist"
        Me.lblDist.Size = New System.Drawing.Size(63, 13)
        Me.lblDist.TabIndex = 2
        Me.lblDist.Text = "Dist: 0.0 km"
        Me.lblDist.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDist.Visible = False
        '
        'picMap
        '
        Me.picMap.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.picMap.Location = New System.Drawing.Point(0, 0)
        Me.picMap.Name = "picMap"
        Me.picMap.Size = New System.Drawing.Size(400, 400)
        Me.picMap.TabIndex = 1
        Me.picMap.TabStop = False
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = System.Drawing.Color.Silver
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter2.Location = New System.Drawing.Point(634, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(4, 79)
        Me.Splitter2.TabIndex = 3
        Me.Splitter2.TabStop = False
        '
        'paRight
        '
        Me.paRight.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.paRight.Controls.Add(Me.gridAus)
        Me.paRight.Controls.Add(Me.paTime)
        Me.paRight.Controls.Add(Me.txtBox)
        Me.paRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.paRight.Location = New System.Drawing.Point(638, 0)
        Me.paRight.Name = "paRight"
        Me.paRight.Size = New System.Drawing.Size(338, 79)
        Me.paRight.TabIndex = 5
        '
        'gridAus
        '
        Me.gridAus.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridAus.Dock = System.Windows.Forms.DockStyle.Top
        Me.gridAus.Location = New System.Drawing.Point(0, 305)
        Me.gridAus.Name = "gridAus"
        Me.gridAus.Size = New System.Drawing.Size(338, 150)
        Me.gridAus.TabIndex = 5
        Me.gridAus.Visible = False
        '
        'paTime
        '
        Me.paTime.Controls.Add(Me.paZero)
        Me.paTime.Controls.Add(Me.paBlue)
        Me.paTime.Controls.Add(Me.lblTimeGreenGain)
        Me.paTime.Controls.Add(Me.lblTimeGreenLoss)
        Me.paTime.Controls.Add(Me.lblTimeBlueLoss)
        Me.paTime.Controls.Add(Me.lblTimeBlueGain)
        Me.paTime.Controls.Add(Me.Label5)
        Me.paTime.Controls.Add(Me.paGreen)
        Me.paTime.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.paTime.Location = New System.Drawing.Point(0, -6)
        Me.paTime.Name = "paTime"
        Me.paTime.Size = New System.Drawing.Size(338, 85)
        Me.paTime.TabIndex = 4
        '
        'paZero
        '
        Me.paZero.BackColor = System.Drawing.Color.Black
        Me.paZero.Location = New System.Drawing.Point(145, 28)
        Me.paZero.Name = "paZero"
        Me.paZero.Size = New System.Drawing.Size(1, 57)
        Me.paZero.TabIndex = 7
        '
        'paBlue
        '
        Me.paBlue.BackColor = System.Drawing.Color.Blue
        Me.paBlue.Location = New System.Drawing.Point(125, 35)
        Me.paBlue.Name = "paBlue"
        Me.paBlue.Size = New System.Drawing.Size(44, 18)
        Me.paBlue.TabIndex = 5
        '
        'lblTimeGreenGain
        '
        Me.lblTimeGreenGain.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTimeGreenGain.Location = New System.Drawing.Point(244, 62)
        Me.lblTimeGreenGain.Name = "lblTimeGreenGain"
        Me.lblTimeGreenGain.Size = New System.Drawing.Size(43, 16)
        Me.lblTimeGreenGain.TabIndex = 4
        Me.lblTimeGreenGain.Text = "112:30"
        Me.lblTimeGreenGain.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTimeGreenLoss
        '
        Me.lblTimeGreenLoss.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTimeGreenLoss.Location = New System.Drawing.Point(5, 61)
        Me.lblTimeGreenLoss.Name = "lblTimeGreenLoss"
        Me.lblTimeGreenLoss.Size = New System.Drawing.Size(43, 16)
        Me.lblTimeGreenLoss.TabIndex = 3
        Me.lblTimeGreenLoss.Text = "112:30"
        Me.lblTimeGreenLoss.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTimeBlueLoss
        '
        Me.lblTimeBlueLoss.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTimeBlueLoss.Location = New System.Drawing.Point(4, 34)
        Me.lblTimeBlueLoss.Name = "lblTimeBlueLoss"
        Me.lblTimeBlueLoss.Size = New System.Drawing.Size(43, 16)
        Me.lblTimeBlueLoss.TabIndex = 2
        Me.lblTimeBlueLoss.Text = "112:30"
        Me.lblTimeBlueLoss.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTimeBlueGain
        '
        Me.lblTimeBlueGain.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTimeBlueGain.Location = New System.Drawing.Point(245, 35)
        Me.lblTimeBlueGain.Name = "lblTimeBlueGain"
        Me.lblTimeBlueGain.Size = New System.Drawing.Size(43, 16)
        Me.lblTimeBlueGain.TabIndex = 1
        Me.lblTimeBlueGain.Text = "112:30"
        Me.lblTimeBlueGain.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(5, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(279, 19)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Loss                                 Time                                Gain"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'paGreen
        '
        Me.paGreen.BackColor = System.Drawing.Color.Green
        Me.paGreen.Location = New System.Drawing.Point(125, 60)
        Me.paGreen.Name = "paGreen"
        Me.paGreen.Size = New System.Drawing.Size(45, 17)
        Me.paGreen.TabIndex = 6
        '
        'txtBox
        '
        Me.txtBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtBox.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBox.Location = New System.Drawing.Point(0, 0)
        Me.txtBox.Multiline = True
        Me.txtBox.Name = "txtBox"
        Me.txtBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtBox.Size = New System.Drawing.Size(338, 305)
        Me.txtBox.TabIndex = 3
        '
        'mnuHaupt
        '
        Me.mnuHaupt.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem1, Me.mnuFavorites, Me.MenuItem5, Me.mnuTaskData, Me.mnuBarogram, Me.mnuWind, Me.mnuTimeCompare, Me.MenuItem3, Me.MenuItem4, Me.mnuCompetition, Me.mnuStatistics, Me.mnuManual, Me.mnuInfo})
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLoadMap, Me.mnuCalibrate, Me.mnuSection, Me.mnuRemoveMap, Me.MenuItem6, Me.mnuIniPath})
        Me.MenuItem2.Text = "Map"
        '
        'mnuLoadMap
        '
        Me.mnuLoadMap.Index = 0
        Me.mnuLoadMap.Text = "Load"
        '
        'mnuCalibrate
        '
        Me.mnuCalibrate.Index = 1
        Me.mnuCalibrate.Text = "Calibrate"
        Me.mnuCalibrate.Visible = False
        '
        'mnuSection
        '
        Me.mnuSection.Index = 2
        Me.mnuSection.Text = "Section"
        Me.mnuSection.Visible = False
        '
        'mnuRemoveMap
        '
        Me.mnuRemoveMap.Index = 3
        Me.mnuRemoveMap.Text = "Remove Map"
        Me.mnuRemoveMap.Visible = False
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 4
        Me.MenuItem6.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuMap25, Me.mnuMap50, Me.mnuMap100, Me.mnuMap150, Me.mnuMap200})
        Me.MenuItem6.Text = "MAX Size"
        '
        'mnuMap25
        '
        Me.mnuMap25.Checked = True
        Me.mnuMap25.Index = 0
        Me.mnuMap25.Text = "25 Mio"
        '
        'mnuMap50
        '
        Me.mnuMap50.Index = 1
        Me.mnuMap50.Text = "50 Mio"
        '
        'mnuMap100
        '
        Me.mnuMap100.Index = 2
        Me.mnuMap100.Text = "100 Mio"
        '
        'mnuMap150
        '
        Me.mnuMap150.Index = 3
        Me.mnuMap150.Text = "150 Mio"
        '
        'mnuMap200
        '
        Me.mnuMap200.Index = 4
        Me.mnuMap200.Text = "200 Mio"
        '
        'mnuIniPath
        '
        Me.mnuIniPath.Index = 5
        Me.mnuIniPath.Text = "Ini Condorpath Flighttrackpath"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLoadTrack, Me.mnuMultipleTracks, Me.mnuTPEvaluation, Me.mnuDeleteAll, Me.mnuFTRtoIGC, Me.mnuIGCPilot})
        Me.MenuItem1.Text = "Track"
        '
        'mnuLoadTrack
        '
        Me.mnuLoadTrack.Index = 0
        Me.mnuLoadTrack.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLoadRedTrack, Me.mnuLoadBlueTrack, Me.mnuLoadGreenTrack})
        Me.mnuLoadTrack.Text = "Load"
        '
        'mnuLoadRedTrack
        '
        Me.mnuLoadRedTrack.Index = 0
        Me.mnuLoadRedTrack.Text = "Red"
        '
        'mnuLoadBlueTrack
        '
        Me.mnuLoadBlueTrack.Index = 1
        Me.mnuLoadBlueTrack.Text = "Blue"
        '
        'mnuLoadGreenTrack
        '
        Me.mnuLoadGreenTrack.Index = 2
        Me.mnuLoadGreenTrack.Text = "Green"
        '
        'mnuMultipleTracks
        '
        Me.mnuMultipleTracks.Index = 1
        Me.mnuMultipleTracks.Text = "Multiple Tracks"
        '
        'mnuTPEvaluation
        '
        Me.mnuTPEvaluation.Index = 2
        Me.mnuTPEvaluation.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCylinder, Me.mnuSector})
        Me.mnuTPEvaluation.Text = "Turnpoint Evaluation"
        Me.mnuTPEvaluation.Visible = False
        '
        'mnuCylinder
        '
        Me.mnuCylinder.Index = 0
        Me.mnuCylinder.RadioCheck = True
        Me.mnuCylinder.Text = "Cylinder"
        '
        'mnuSector
        '
        Me.mnuSector.Checked = True
        Me.mnuSector.Index = 1
        Me.mnuSector.RadioCheck = True
        Me.mnuSector.Text = "Sector 90° (100 m)"
        '
        'mnuDeleteAll
        '
        Me.mnuDeleteAll.Index = 3
        Me.mnuDeleteAll.Text = "Delete All Tracks"
        '
        'mnuFTRtoIGC
        '
        Me.mnuFTRtoIGC.Index = 4
        Me.mnuFTRtoIGC.Text = "FTRtoIGC"
        '
        'mnuIGCPilot
        '
        Me.mnuIGCPilot.Index = 5
        Me.mnuIGCPilot.Text = "Rename to CN.IGC"
        '
        'mnuFavorites
        '
        Me.mnuFavorites.Index = 2
        Me.mnuFavorites.Text = "Favorites"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 3
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFlightDatasRed, Me.mnuFlightDatasBlus, Me.mnuFlightDatasGreen})
        Me.MenuItem5.Text = "Flight Datas"
        '
        'mnuFlightDatasRed
        '
        Me.mnuFlightDatasRed.Index = 0
        Me.mnuFlightDatasRed.Text = "Red"
        '
        'mnuFlightDatasBlus
        '
        Me.mnuFlightDatasBlus.Index = 1
        Me.mnuFlightDatasBlus.Text = "Blue"
        '
        'mnuFlightDatasGreen
        '
        Me.mnuFlightDatasGreen.Index = 2
        Me.mnuFlightDatasGreen.Text = "Green"
        '
        'mnuTaskData
        '
        Me.mnuTaskData.Index = 4
        Me.mnuTaskData.Text = "Task Data"
        '
        'mnuBarogram
        '
        Me.mnuBarogram.Index = 5
        Me.mnuBarogram.Text = "CR Profile"
        '
        'mnuWind
        '
        Me.mnuWind.Index = 6
        Me.mnuWind.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuWiSpeed, Me.mnuWiFrom})
        Me.mnuWind.Text = "Wind"
        Me.mnuWind.Visible = False
        '
        'mnuWiSpeed
        '
        Me.mnuWiSpeed.Index = 0
        Me.mnuWiSpeed.Text = "Speed"
        '
        'mnuWiFrom
        '
        Me.mnuWiFrom.Index = 1
        Me.mnuWiFrom.Text = "From"
        '
        'mnuTimeCompare
        '
        Me.mnuTimeCompare.Enabled = False
        Me.mnuTimeCompare.Index = 7
        Me.mnuTimeCompare.Text = "Time Compare OFF"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 8
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAnimation, Me.mnuAniSpeed1, Me.mnuAniSpeed2, Me.mnuAniSpeed4})
        Me.MenuItem3.Text = "Animation"
        '
        'mnuAnimation
        '
        Me.mnuAnimation.Index = 0
        Me.mnuAnimation.Text = "Animation OFF"
        '
        'mnuAniSpeed1
        '
        Me.mnuAniSpeed1.Checked = True
        Me.mnuAniSpeed1.Index = 1
        Me.mnuAniSpeed1.RadioCheck = True
        Me.mnuAniSpeed1.Text = "x 1"
        '
        'mnuAniSpeed2
        '
        Me.mnuAniSpeed2.Index = 2
        Me.mnuAniSpeed2.RadioCheck = True
        Me.mnuAniSpeed2.Text = "x 2"
        '
        'mnuAniSpeed4
        '
        Me.mnuAniSpeed4.Index = 3
        Me.mnuAniSpeed4.RadioCheck = True
        Me.mnuAniSpeed4.Text = "x 4"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 9
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEnergy, Me.mnuTimeInterval, Me.mnuSGD, Me.mnuTeam})
        Me.MenuItem4.Text = "Options"
        '
        'mnuEnergy
        '
        Me.mnuEnergy.Checked = True
        Me.mnuEnergy.Index = 0
        Me.mnuEnergy.Text = "Energy Based Calculation"
        '
        'mnuTimeInterval
        '
        Me.mnuTimeInterval.Index = 1
        Me.mnuTimeInterval.Text = "Time Interval"
        '
        'mnuSGD
        '
        Me.mnuSGD.Index = 2
        Me.mnuSGD.Text = "SGD"
        '
        'mnuTeam
        '
        Me.mnuTeam.Index = 3
        Me.mnuTeam.Text = "Teamflight"
        '
        'mnuCompetition
        '
        Me.mnuCompetition.Index = 10
        Me.mnuCompetition.Text = "Competition"
        Me.mnuCompetition.Visible = False
        '
        'mnuStatistics
        '
        Me.mnuStatistics.Index = 11
        Me.mnuStatistics.Text = "Statistics"
        Me.mnuStatistics.Visible = False
        '
        'mnuManual
        '
        Me.mnuManual.Index = 12
        Me.mnuManual.Text = "Manual"
        '
        'mnuInfo
        '
        Me.mnuInfo.Index = 13
        Me.mnuInfo.Text = "Info"
        '
        'FolderBrowserDia
        '
        Me.FolderBrowserDia.ShowNewFolderButton = False
        '
        'frmShowIGC
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(976, 247)
        Me.Controls.Add(Me.paContainer)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.paKontroll)
        Me.Controls.Add(Me.picBaro)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.mnuHaupt
        Me.Name = "frmShowIGC"
        Me.Text = "ShowCondorIGC 2.62c"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.paKontroll.ResumeLayout(False)
        Me.paKontroll.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.picBaro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.paContainer.ResumeLayout(False)
        Me.paMap.ResumeLayout(False)
        Me.paMap.PerformLayout()
        CType(Me.picMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.paRight.ResumeLayout(False)
        Me.paRight.PerformLayout()
        CType(Me.gridAus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.paTime.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
