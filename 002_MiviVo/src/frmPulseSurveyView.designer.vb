Partial Class frmPulseSurveyView
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPulseSurveyView))
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.Toolbar1 = New System.Windows.Forms.ToolStrip()
        Me.ZoominToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ZoomOutToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CrossHairToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ArrowToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.OptionsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.AlarmsToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.GridToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ThreeDToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PieChartToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.cboAxisY1 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.cboAxisY2 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.cboDataInterval = New System.Windows.Forms.ToolStripComboBox()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.TabPageChart = New System.Windows.Forms.TabPage()
        Me.PanelAxisY2 = New System.Windows.Forms.Panel()
        Me.btnY2 = New System.Windows.Forms.Button()
        Me.chkC3Y2 = New System.Windows.Forms.CheckBox()
        Me.chkC2Y2 = New System.Windows.Forms.CheckBox()
        Me.chkC1Y2 = New System.Windows.Forms.CheckBox()
        Me.lblY1Coords = New System.Windows.Forms.Label()
        Me.PanelAxisY1 = New System.Windows.Forms.Panel()
        Me.btnY1 = New System.Windows.Forms.Button()
        Me.chkC3Y1 = New System.Windows.Forms.CheckBox()
        Me.chkC2Y1 = New System.Windows.Forms.CheckBox()
        Me.chkC1Y1 = New System.Windows.Forms.CheckBox()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.scrAlarmLow = New System.Windows.Forms.VScrollBar()
        Me.scrAlarmHigh = New System.Windows.Forms.VScrollBar()
        Me.TabPageSummary = New System.Windows.Forms.TabPage()
        Me.dgvSummary = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPageData = New System.Windows.Forms.TabPage()
        Me.dgvData = New System.Windows.Forms.DataGridView()
        Me.Count = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DateTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Cost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Energy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Power = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Current = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPageStatistics = New System.Windows.Forms.TabPage()
        Me.C1FlexStatistics = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.TabPageCosts = New System.Windows.Forms.TabPage()
        Me.cboChannels = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnRecalc = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboTariffs = New System.Windows.Forms.ComboBox()
        Me.C1FlexCosts = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.TabPageAlarms = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtLowAlarm = New System.Windows.Forms.TextBox()
        Me.txtHighAlarm = New System.Windows.Forms.TextBox()
        Me.chkLowAlarm = New System.Windows.Forms.CheckBox()
        Me.chkHighAlarm = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboAlarmSel = New System.Windows.Forms.ComboBox()
        Me.C1FlexAlarms = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Worker = New System.ComponentModel.BackgroundWorker()
        Me.Worker2 = New System.ComponentModel.BackgroundWorker()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.lblInterval = New System.Windows.Forms.Label()
        Me.Toolbar1.SuspendLayout()
        Me.TabControl.SuspendLayout()
        Me.TabPageChart.SuspendLayout()
        Me.PanelAxisY2.SuspendLayout()
        Me.PanelAxisY1.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageSummary.SuspendLayout()
        CType(Me.dgvSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageData.SuspendLayout()
        CType(Me.dgvData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageStatistics.SuspendLayout()
        CType(Me.C1FlexStatistics, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageCosts.SuspendLayout()
        CType(Me.C1FlexCosts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageAlarms.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.C1FlexAlarms, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Toolbar1
        '
        Me.Toolbar1.CanOverflow = False
        Me.Toolbar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoominToolStripButton, Me.ZoomOutToolStripButton, Me.CrossHairToolStripButton, Me.ArrowToolStripButton, Me.toolStripSeparator1, Me.OptionsToolStripButton, Me.AlarmsToolStripButton, Me.GridToolStripButton, Me.ThreeDToolStripButton, Me.PieChartToolStripButton, Me.ToolStripSeparator2, Me.ToolStripLabel1, Me.cboAxisY1, Me.ToolStripSeparator3, Me.ToolStripLabel2, Me.cboAxisY2, Me.ToolStripSeparator4, Me.ToolStripLabel3, Me.cboDataInterval})
        Me.Toolbar1.Location = New System.Drawing.Point(0, 0)
        Me.Toolbar1.Name = "Toolbar1"
        Me.Toolbar1.Size = New System.Drawing.Size(752, 25)
        Me.Toolbar1.TabIndex = 13
        '
        'ZoominToolStripButton
        '
        Me.ZoominToolStripButton.AutoSize = False
        Me.ZoominToolStripButton.Image = CType(resources.GetObject("ZoominToolStripButton.Image"), System.Drawing.Image)
        Me.ZoominToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ZoominToolStripButton.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ZoominToolStripButton.Name = "ZoominToolStripButton"
        Me.ZoominToolStripButton.Size = New System.Drawing.Size(24, 22)
        Me.ZoominToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ZoominToolStripButton.ToolTipText = "Zoom in"
        '
        'ZoomOutToolStripButton
        '
        Me.ZoomOutToolStripButton.AutoSize = False
        Me.ZoomOutToolStripButton.Image = CType(resources.GetObject("ZoomOutToolStripButton.Image"), System.Drawing.Image)
        Me.ZoomOutToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ZoomOutToolStripButton.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ZoomOutToolStripButton.Name = "ZoomOutToolStripButton"
        Me.ZoomOutToolStripButton.Size = New System.Drawing.Size(24, 22)
        Me.ZoomOutToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ZoomOutToolStripButton.ToolTipText = "Zoom out"
        '
        'CrossHairToolStripButton
        '
        Me.CrossHairToolStripButton.AutoSize = False
        Me.CrossHairToolStripButton.Image = CType(resources.GetObject("CrossHairToolStripButton.Image"), System.Drawing.Image)
        Me.CrossHairToolStripButton.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.CrossHairToolStripButton.Name = "CrossHairToolStripButton"
        Me.CrossHairToolStripButton.Size = New System.Drawing.Size(24, 22)
        Me.CrossHairToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.CrossHairToolStripButton.ToolTipText = "Show data values"
        '
        'ArrowToolStripButton
        '
        Me.ArrowToolStripButton.AutoSize = False
        Me.ArrowToolStripButton.Image = CType(resources.GetObject("ArrowToolStripButton.Image"), System.Drawing.Image)
        Me.ArrowToolStripButton.Name = "ArrowToolStripButton"
        Me.ArrowToolStripButton.Size = New System.Drawing.Size(24, 22)
        Me.ArrowToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ArrowToolStripButton.ToolTipText = "Reset cursor"
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.AutoSize = False
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(24, 22)
        '
        'OptionsToolStripButton
        '
        Me.OptionsToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OptionsToolStripButton.Image = CType(resources.GetObject("OptionsToolStripButton.Image"), System.Drawing.Image)
        Me.OptionsToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OptionsToolStripButton.Name = "OptionsToolStripButton"
        Me.OptionsToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OptionsToolStripButton.Text = "ToolStripButton1"
        Me.OptionsToolStripButton.ToolTipText = "Edit data view options"
        Me.OptionsToolStripButton.Visible = False
        '
        'AlarmsToolStripButton
        '
        Me.AlarmsToolStripButton.AutoSize = False
        Me.AlarmsToolStripButton.CheckOnClick = True
        Me.AlarmsToolStripButton.Image = CType(resources.GetObject("AlarmsToolStripButton.Image"), System.Drawing.Image)
        Me.AlarmsToolStripButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.AlarmsToolStripButton.Name = "AlarmsToolStripButton"
        Me.AlarmsToolStripButton.Size = New System.Drawing.Size(24, 22)
        Me.AlarmsToolStripButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.AlarmsToolStripButton.ToolTipText = "Show alarm levels"
        '
        'GridToolStripButton
        '
        Me.GridToolStripButton.CheckOnClick = True
        Me.GridToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.GridToolStripButton.Image = CType(resources.GetObject("GridToolStripButton.Image"), System.Drawing.Image)
        Me.GridToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.GridToolStripButton.Name = "GridToolStripButton"
        Me.GridToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.GridToolStripButton.Text = "ToolStripButton1"
        Me.GridToolStripButton.ToolTipText = "Show gridlines"
        '
        'ThreeDToolStripButton
        '
        Me.ThreeDToolStripButton.CheckOnClick = True
        Me.ThreeDToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ThreeDToolStripButton.Image = CType(resources.GetObject("ThreeDToolStripButton.Image"), System.Drawing.Image)
        Me.ThreeDToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.ThreeDToolStripButton.Name = "ThreeDToolStripButton"
        Me.ThreeDToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.ThreeDToolStripButton.ToolTipText = "Toggle 3D view"
        '
        'PieChartToolStripButton
        '
        Me.PieChartToolStripButton.CheckOnClick = True
        Me.PieChartToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PieChartToolStripButton.Image = CType(resources.GetObject("PieChartToolStripButton.Image"), System.Drawing.Image)
        Me.PieChartToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PieChartToolStripButton.Name = "PieChartToolStripButton"
        Me.PieChartToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PieChartToolStripButton.ToolTipText = "Show Y-Axis L totals as pie chart"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.AutoSize = False
        Me.ToolStripLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(60, 23)
        Me.ToolStripLabel1.Text = "Y-Axis L:"
        '
        'cboAxisY1
        '
        Me.cboAxisY1.AutoSize = False
        Me.cboAxisY1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAxisY1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboAxisY1.Items.AddRange(New Object() {""})
        Me.cboAxisY1.Margin = New System.Windows.Forms.Padding(0)
        Me.cboAxisY1.Name = "cboAxisY1"
        Me.cboAxisY1.Size = New System.Drawing.Size(100, 23)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.AutoSize = False
        Me.ToolStripLabel2.Margin = New System.Windows.Forms.Padding(0)
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(60, 23)
        Me.ToolStripLabel2.Text = "Y-Axis R:"
        '
        'cboAxisY2
        '
        Me.cboAxisY2.AutoSize = False
        Me.cboAxisY2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAxisY2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboAxisY2.Margin = New System.Windows.Forms.Padding(0)
        Me.cboAxisY2.Name = "cboAxisY2"
        Me.cboAxisY2.Size = New System.Drawing.Size(100, 23)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Margin = New System.Windows.Forms.Padding(0)
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(52, 25)
        Me.ToolStripLabel3.Text = "Interval: "
        '
        'cboDataInterval
        '
        Me.cboDataInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDataInterval.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboDataInterval.Margin = New System.Windows.Forms.Padding(0)
        Me.cboDataInterval.Name = "cboDataInterval"
        Me.cboDataInterval.Size = New System.Drawing.Size(100, 25)
        '
        'TabControl
        '
        Me.TabControl.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabControl.Controls.Add(Me.TabPageChart)
        Me.TabControl.Controls.Add(Me.TabPageSummary)
        Me.TabControl.Controls.Add(Me.TabPageData)
        Me.TabControl.Controls.Add(Me.TabPageStatistics)
        Me.TabControl.Controls.Add(Me.TabPageCosts)
        Me.TabControl.Controls.Add(Me.TabPageAlarms)
        Me.TabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl.Location = New System.Drawing.Point(0, 25)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(752, 220)
        Me.TabControl.TabIndex = 14
        '
        'TabPageChart
        '
        Me.TabPageChart.Controls.Add(Me.PanelAxisY2)
        Me.TabPageChart.Controls.Add(Me.lblY1Coords)
        Me.TabPageChart.Controls.Add(Me.PanelAxisY1)
        Me.TabPageChart.Controls.Add(Me.Chart1)
        Me.TabPageChart.Controls.Add(Me.scrAlarmLow)
        Me.TabPageChart.Controls.Add(Me.scrAlarmHigh)
        Me.TabPageChart.Location = New System.Drawing.Point(4, 4)
        Me.TabPageChart.Name = "TabPageChart"
        Me.TabPageChart.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageChart.Size = New System.Drawing.Size(744, 194)
        Me.TabPageChart.TabIndex = 0
        Me.TabPageChart.Text = "Chart"
        Me.TabPageChart.UseVisualStyleBackColor = True
        '
        'PanelAxisY2
        '
        Me.PanelAxisY2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelAxisY2.AutoSize = True
        Me.PanelAxisY2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelAxisY2.Controls.Add(Me.btnY2)
        Me.PanelAxisY2.Controls.Add(Me.chkC3Y2)
        Me.PanelAxisY2.Controls.Add(Me.chkC2Y2)
        Me.PanelAxisY2.Controls.Add(Me.chkC1Y2)
        Me.PanelAxisY2.Location = New System.Drawing.Point(647, 0)
        Me.PanelAxisY2.Name = "PanelAxisY2"
        Me.PanelAxisY2.Size = New System.Drawing.Size(97, 116)
        Me.PanelAxisY2.TabIndex = 15
        '
        'btnY2
        '
        Me.btnY2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnY2.Font = New System.Drawing.Font("Segoe UI", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnY2.Location = New System.Drawing.Point(29, 85)
        Me.btnY2.Name = "btnY2"
        Me.btnY2.Size = New System.Drawing.Size(35, 22)
        Me.btnY2.TabIndex = 10
        Me.btnY2.Text = "OK"
        Me.btnY2.UseVisualStyleBackColor = True
        '
        'chkC3Y2
        '
        Me.chkC3Y2.AutoSize = True
        Me.chkC3Y2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkC3Y2.Location = New System.Drawing.Point(12, 58)
        Me.chkC3Y2.Name = "chkC3Y2"
        Me.chkC3Y2.Size = New System.Drawing.Size(78, 17)
        Me.chkC3Y2.TabIndex = 9
        Me.chkC3Y2.Text = "Channel 3"
        Me.chkC3Y2.UseVisualStyleBackColor = True
        '
        'chkC2Y2
        '
        Me.chkC2Y2.AutoSize = True
        Me.chkC2Y2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkC2Y2.Location = New System.Drawing.Point(12, 35)
        Me.chkC2Y2.Name = "chkC2Y2"
        Me.chkC2Y2.Size = New System.Drawing.Size(78, 17)
        Me.chkC2Y2.TabIndex = 8
        Me.chkC2Y2.Text = "Channel 2"
        Me.chkC2Y2.UseVisualStyleBackColor = True
        '
        'chkC1Y2
        '
        Me.chkC1Y2.AutoSize = True
        Me.chkC1Y2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkC1Y2.Location = New System.Drawing.Point(12, 12)
        Me.chkC1Y2.Name = "chkC1Y2"
        Me.chkC1Y2.Size = New System.Drawing.Size(78, 17)
        Me.chkC1Y2.TabIndex = 7
        Me.chkC1Y2.Text = "Channel 1"
        Me.chkC1Y2.UseVisualStyleBackColor = True
        '
        'lblY1Coords
        '
        Me.lblY1Coords.AutoSize = True
        Me.lblY1Coords.Location = New System.Drawing.Point(440, 127)
        Me.lblY1Coords.Name = "lblY1Coords"
        Me.lblY1Coords.Size = New System.Drawing.Size(0, 13)
        Me.lblY1Coords.TabIndex = 6
        '
        'PanelAxisY1
        '
        Me.PanelAxisY1.AutoSize = True
        Me.PanelAxisY1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelAxisY1.Controls.Add(Me.btnY1)
        Me.PanelAxisY1.Controls.Add(Me.chkC3Y1)
        Me.PanelAxisY1.Controls.Add(Me.chkC2Y1)
        Me.PanelAxisY1.Controls.Add(Me.chkC1Y1)
        Me.PanelAxisY1.Location = New System.Drawing.Point(0, 0)
        Me.PanelAxisY1.Name = "PanelAxisY1"
        Me.PanelAxisY1.Size = New System.Drawing.Size(97, 116)
        Me.PanelAxisY1.TabIndex = 5
        '
        'btnY1
        '
        Me.btnY1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnY1.Font = New System.Drawing.Font("Segoe UI", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnY1.Location = New System.Drawing.Point(29, 85)
        Me.btnY1.Name = "btnY1"
        Me.btnY1.Size = New System.Drawing.Size(35, 22)
        Me.btnY1.TabIndex = 10
        Me.btnY1.Text = "OK"
        Me.btnY1.UseVisualStyleBackColor = True
        '
        'chkC3Y1
        '
        Me.chkC3Y1.AutoSize = True
        Me.chkC3Y1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkC3Y1.Location = New System.Drawing.Point(12, 58)
        Me.chkC3Y1.Name = "chkC3Y1"
        Me.chkC3Y1.Size = New System.Drawing.Size(78, 17)
        Me.chkC3Y1.TabIndex = 9
        Me.chkC3Y1.Text = "Channel 3"
        Me.chkC3Y1.UseVisualStyleBackColor = True
        '
        'chkC2Y1
        '
        Me.chkC2Y1.AutoSize = True
        Me.chkC2Y1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkC2Y1.Location = New System.Drawing.Point(12, 35)
        Me.chkC2Y1.Name = "chkC2Y1"
        Me.chkC2Y1.Size = New System.Drawing.Size(78, 17)
        Me.chkC2Y1.TabIndex = 8
        Me.chkC2Y1.Text = "Channel 2"
        Me.chkC2Y1.UseVisualStyleBackColor = True
        '
        'chkC1Y1
        '
        Me.chkC1Y1.AutoSize = True
        Me.chkC1Y1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkC1Y1.Location = New System.Drawing.Point(12, 12)
        Me.chkC1Y1.Name = "chkC1Y1"
        Me.chkC1Y1.Size = New System.Drawing.Size(78, 17)
        Me.chkC1Y1.TabIndex = 7
        Me.chkC1Y1.Text = "Channel 1"
        Me.chkC1Y1.UseVisualStyleBackColor = True
        '
        'Chart1
        '
        ChartArea2.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea2)
        Legend2.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend2)
        Me.Chart1.Location = New System.Drawing.Point(15, 6)
        Me.Chart1.Name = "Chart1"
        Series2.ChartArea = "ChartArea1"
        Series2.Legend = "Legend1"
        Series2.Name = "Series1"
        Me.Chart1.Series.Add(Series2)
        Me.Chart1.Size = New System.Drawing.Size(507, 173)
        Me.Chart1.TabIndex = 4
        Me.Chart1.Text = "Chart1"
        '
        'scrAlarmLow
        '
        Me.scrAlarmLow.Location = New System.Drawing.Point(0, 112)
        Me.scrAlarmLow.Maximum = 32767
        Me.scrAlarmLow.Name = "scrAlarmLow"
        Me.scrAlarmLow.Size = New System.Drawing.Size(12, 99)
        Me.scrAlarmLow.TabIndex = 3
        Me.scrAlarmLow.Visible = False
        '
        'scrAlarmHigh
        '
        Me.scrAlarmHigh.Location = New System.Drawing.Point(0, 0)
        Me.scrAlarmHigh.Maximum = 32767
        Me.scrAlarmHigh.Name = "scrAlarmHigh"
        Me.scrAlarmHigh.Size = New System.Drawing.Size(12, 108)
        Me.scrAlarmHigh.TabIndex = 2
        Me.scrAlarmHigh.Visible = False
        '
        'TabPageSummary
        '
        Me.TabPageSummary.Controls.Add(Me.dgvSummary)
        Me.TabPageSummary.Location = New System.Drawing.Point(4, 4)
        Me.TabPageSummary.Name = "TabPageSummary"
        Me.TabPageSummary.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSummary.Size = New System.Drawing.Size(744, 194)
        Me.TabPageSummary.TabIndex = 1
        Me.TabPageSummary.Text = "Summary"
        Me.TabPageSummary.UseVisualStyleBackColor = True
        '
        'dgvSummary
        '
        Me.dgvSummary.AllowUserToAddRows = False
        Me.dgvSummary.AllowUserToDeleteRows = False
        Me.dgvSummary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSummary.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        Me.dgvSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSummary.Location = New System.Drawing.Point(3, 3)
        Me.dgvSummary.Name = "dgvSummary"
        Me.dgvSummary.Size = New System.Drawing.Size(738, 188)
        Me.dgvSummary.TabIndex = 0
        '
        'Column1
        '
        Me.Column1.Frozen = True
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column2.HeaderText = "Column2"
        Me.Column2.Name = "Column2"
        '
        'TabPageData
        '
        Me.TabPageData.Controls.Add(Me.dgvData)
        Me.TabPageData.Location = New System.Drawing.Point(4, 4)
        Me.TabPageData.Name = "TabPageData"
        Me.TabPageData.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageData.Size = New System.Drawing.Size(744, 194)
        Me.TabPageData.TabIndex = 2
        Me.TabPageData.Text = "Data"
        Me.TabPageData.UseVisualStyleBackColor = True
        '
        'dgvData
        '
        Me.dgvData.AllowUserToAddRows = False
        Me.dgvData.AllowUserToDeleteRows = False
        Me.dgvData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvData.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Count, Me.DateTime, Me.Cost, Me.Energy, Me.Power, Me.Current})
        Me.dgvData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvData.Location = New System.Drawing.Point(3, 3)
        Me.dgvData.Name = "dgvData"
        Me.dgvData.RowHeadersVisible = False
        Me.dgvData.Size = New System.Drawing.Size(738, 188)
        Me.dgvData.TabIndex = 1
        '
        'Count
        '
        Me.Count.HeaderText = "No."
        Me.Count.Name = "Count"
        '
        'DateTime
        '
        Me.DateTime.HeaderText = "Date/Time"
        Me.DateTime.Name = "DateTime"
        '
        'Cost
        '
        Me.Cost.HeaderText = "Cost (£)"
        Me.Cost.Name = "Cost"
        '
        'Energy
        '
        Me.Energy.HeaderText = "Energy (kWh)"
        Me.Energy.Name = "Energy"
        '
        'Power
        '
        Me.Power.HeaderText = "Power (kW)"
        Me.Power.Name = "Power"
        '
        'Current
        '
        Me.Current.HeaderText = "Current (amps)"
        Me.Current.Name = "Current"
        '
        'TabPageStatistics
        '
        Me.TabPageStatistics.Controls.Add(Me.C1FlexStatistics)
        Me.TabPageStatistics.Location = New System.Drawing.Point(4, 4)
        Me.TabPageStatistics.Name = "TabPageStatistics"
        Me.TabPageStatistics.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageStatistics.Size = New System.Drawing.Size(744, 194)
        Me.TabPageStatistics.TabIndex = 3
        Me.TabPageStatistics.Text = "Statistics"
        Me.TabPageStatistics.UseVisualStyleBackColor = True
        '
        'C1FlexStatistics
        '
        Me.C1FlexStatistics.BackColor = System.Drawing.SystemColors.Window
        Me.C1FlexStatistics.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.C1FlexStatistics.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1FlexStatistics.ExtendLastCol = True
        Me.C1FlexStatistics.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1FlexStatistics.ForeColor = System.Drawing.SystemColors.WindowText
        Me.C1FlexStatistics.Location = New System.Drawing.Point(3, 3)
        Me.C1FlexStatistics.Name = "C1FlexStatistics"
        Me.C1FlexStatistics.Size = New System.Drawing.Size(738, 188)
        Me.C1FlexStatistics.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("C1FlexStatistics.Styles"))
        Me.C1FlexStatistics.TabIndex = 2
        '
        'TabPageCosts
        '
        Me.TabPageCosts.Controls.Add(Me.cboChannels)
        Me.TabPageCosts.Controls.Add(Me.Label3)
        Me.TabPageCosts.Controls.Add(Me.btnRecalc)
        Me.TabPageCosts.Controls.Add(Me.Label1)
        Me.TabPageCosts.Controls.Add(Me.cboTariffs)
        Me.TabPageCosts.Controls.Add(Me.C1FlexCosts)
        Me.TabPageCosts.Location = New System.Drawing.Point(4, 4)
        Me.TabPageCosts.Name = "TabPageCosts"
        Me.TabPageCosts.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageCosts.Size = New System.Drawing.Size(744, 194)
        Me.TabPageCosts.TabIndex = 4
        Me.TabPageCosts.Text = "Costs"
        Me.TabPageCosts.UseVisualStyleBackColor = True
        '
        'cboChannels
        '
        Me.cboChannels.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChannels.FormattingEnabled = True
        Me.cboChannels.Location = New System.Drawing.Point(63, 10)
        Me.cboChannels.Name = "cboChannels"
        Me.cboChannels.Size = New System.Drawing.Size(230, 21)
        Me.cboChannels.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Channel:"
        '
        'btnRecalc
        '
        Me.btnRecalc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRecalc.Location = New System.Drawing.Point(661, 8)
        Me.btnRecalc.Name = "btnRecalc"
        Me.btnRecalc.Size = New System.Drawing.Size(75, 23)
        Me.btnRecalc.TabIndex = 3
        Me.btnRecalc.Text = "Recalculate"
        Me.btnRecalc.UseVisualStyleBackColor = True
        Me.btnRecalc.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(316, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Tariff:"
        '
        'cboTariffs
        '
        Me.cboTariffs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTariffs.FormattingEnabled = True
        Me.cboTariffs.Location = New System.Drawing.Point(356, 10)
        Me.cboTariffs.Name = "cboTariffs"
        Me.cboTariffs.Size = New System.Drawing.Size(230, 21)
        Me.cboTariffs.TabIndex = 1
        '
        'C1FlexCosts
        '
        Me.C1FlexCosts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1FlexCosts.BackColor = System.Drawing.SystemColors.Window
        Me.C1FlexCosts.ColumnInfo = "7,0,0,0,0,85,Columns:"
        Me.C1FlexCosts.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1FlexCosts.ForeColor = System.Drawing.SystemColors.WindowText
        Me.C1FlexCosts.Location = New System.Drawing.Point(3, 44)
        Me.C1FlexCosts.Name = "C1FlexCosts"
        Me.C1FlexCosts.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.C1FlexCosts.Size = New System.Drawing.Size(733, 147)
        Me.C1FlexCosts.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("C1FlexCosts.Styles"))
        Me.C1FlexCosts.TabIndex = 0
        '
        'TabPageAlarms
        '
        Me.TabPageAlarms.Controls.Add(Me.Panel1)
        Me.TabPageAlarms.Controls.Add(Me.C1FlexAlarms)
        Me.TabPageAlarms.Location = New System.Drawing.Point(4, 4)
        Me.TabPageAlarms.Name = "TabPageAlarms"
        Me.TabPageAlarms.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageAlarms.Size = New System.Drawing.Size(744, 194)
        Me.TabPageAlarms.TabIndex = 5
        Me.TabPageAlarms.Text = "Alarms"
        Me.TabPageAlarms.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.txtLowAlarm)
        Me.Panel1.Controls.Add(Me.txtHighAlarm)
        Me.Panel1.Controls.Add(Me.chkLowAlarm)
        Me.Panel1.Controls.Add(Me.chkHighAlarm)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.cboAlarmSel)
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(738, 42)
        Me.Panel1.TabIndex = 1
        '
        'txtLowAlarm
        '
        Me.txtLowAlarm.Location = New System.Drawing.Point(527, 11)
        Me.txtLowAlarm.Name = "txtLowAlarm"
        Me.txtLowAlarm.Size = New System.Drawing.Size(77, 22)
        Me.txtLowAlarm.TabIndex = 5
        '
        'txtHighAlarm
        '
        Me.txtHighAlarm.Location = New System.Drawing.Point(368, 12)
        Me.txtHighAlarm.Name = "txtHighAlarm"
        Me.txtHighAlarm.Size = New System.Drawing.Size(77, 22)
        Me.txtHighAlarm.TabIndex = 4
        '
        'chkLowAlarm
        '
        Me.chkLowAlarm.AutoSize = True
        Me.chkLowAlarm.Location = New System.Drawing.Point(475, 14)
        Me.chkLowAlarm.Name = "chkLowAlarm"
        Me.chkLowAlarm.Size = New System.Drawing.Size(47, 17)
        Me.chkLowAlarm.TabIndex = 3
        Me.chkLowAlarm.Text = "Low"
        Me.chkLowAlarm.UseVisualStyleBackColor = True
        '
        'chkHighAlarm
        '
        Me.chkHighAlarm.AutoSize = True
        Me.chkHighAlarm.Location = New System.Drawing.Point(314, 14)
        Me.chkHighAlarm.Name = "chkHighAlarm"
        Me.chkHighAlarm.Size = New System.Drawing.Size(51, 17)
        Me.chkHighAlarm.TabIndex = 2
        Me.chkHighAlarm.Text = "High"
        Me.chkHighAlarm.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Variable:"
        '
        'cboAlarmSel
        '
        Me.cboAlarmSel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAlarmSel.FormattingEnabled = True
        Me.cboAlarmSel.Location = New System.Drawing.Point(57, 11)
        Me.cboAlarmSel.Name = "cboAlarmSel"
        Me.cboAlarmSel.Size = New System.Drawing.Size(200, 21)
        Me.cboAlarmSel.TabIndex = 0
        '
        'C1FlexAlarms
        '
        Me.C1FlexAlarms.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.C1FlexAlarms.BackColor = System.Drawing.SystemColors.Window
        Me.C1FlexAlarms.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.C1FlexAlarms.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.C1FlexAlarms.ForeColor = System.Drawing.SystemColors.WindowText
        Me.C1FlexAlarms.Location = New System.Drawing.Point(3, 51)
        Me.C1FlexAlarms.Name = "C1FlexAlarms"
        Me.C1FlexAlarms.Size = New System.Drawing.Size(738, 101)
        Me.C1FlexAlarms.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("C1FlexAlarms.Styles"))
        Me.C1FlexAlarms.TabIndex = 0
        '
        'Worker2
        '
        Me.Worker2.WorkerSupportsCancellation = True
        '
        'lblInterval
        '
        Me.lblInterval.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblInterval.AutoSize = True
        Me.lblInterval.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInterval.Location = New System.Drawing.Point(320, 227)
        Me.lblInterval.Name = "lblInterval"
        Me.lblInterval.Size = New System.Drawing.Size(48, 13)
        Me.lblInterval.TabIndex = 15
        Me.lblInterval.Text = "Interval:"
        '
        'frmPulseSurveyView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(752, 245)
        Me.Controls.Add(Me.lblInterval)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.Toolbar1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPulseSurveyView"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "Survey"
        Me.Toolbar1.ResumeLayout(False)
        Me.Toolbar1.PerformLayout()
        Me.TabControl.ResumeLayout(False)
        Me.TabPageChart.ResumeLayout(False)
        Me.TabPageChart.PerformLayout()
        Me.PanelAxisY2.ResumeLayout(False)
        Me.PanelAxisY2.PerformLayout()
        Me.PanelAxisY1.ResumeLayout(False)
        Me.PanelAxisY1.PerformLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageSummary.ResumeLayout(False)
        CType(Me.dgvSummary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageData.ResumeLayout(False)
        CType(Me.dgvData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageStatistics.ResumeLayout(False)
        CType(Me.C1FlexStatistics, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageCosts.ResumeLayout(False)
        Me.TabPageCosts.PerformLayout()
        CType(Me.C1FlexCosts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageAlarms.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.C1FlexAlarms, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
