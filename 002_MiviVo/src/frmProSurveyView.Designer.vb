Partial Class frmProSurveyView
	Inherits System.Windows.Forms.Form

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProSurveyView))
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series
        Me.Toolbar1 = New System.Windows.Forms.ToolStrip
        Me.ZoominToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ZoomOutToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CrossHairToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ArrowToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.OptionsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.AlarmsToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.GridToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ThreeDToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel
        Me.cboGraphTrace = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButtonShowAll = New System.Windows.Forms.ToolStripButton
        Me.ToolStripLabelInterval = New System.Windows.Forms.ToolStripLabel
        Me.cboDataInterval = New System.Windows.Forms.ToolStripComboBox
        Me.TabControl = New System.Windows.Forms.TabControl
        Me.TabPageChart = New System.Windows.Forms.TabPage
        Me.lblCoords = New System.Windows.Forms.Label
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart
        Me.TabPageSummary = New System.Windows.Forms.TabPage
        Me.dgvSummary = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TabPageData = New System.Windows.Forms.TabPage
        Me.dgvData = New System.Windows.Forms.DataGridView
        Me.Count = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DateTime = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Cost = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Energy = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Power = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Current = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TabPageStatistics = New System.Windows.Forms.TabPage
        Me.C1FlexStatistics = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.TabPageCosts = New System.Windows.Forms.TabPage
        Me.btnRecalc = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboTariffs = New System.Windows.Forms.ComboBox
        Me.C1FlexCosts = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.TabPageAlarms = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txtLowAlarm = New System.Windows.Forms.TextBox
        Me.txtHighAlarm = New System.Windows.Forms.TextBox
        Me.chkLowAlarm = New System.Windows.Forms.CheckBox
        Me.chkHighAlarm = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboAlarmSel = New System.Windows.Forms.ComboBox
        Me.C1FlexAlarms = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Worker = New System.ComponentModel.BackgroundWorker
        Me.Worker2 = New System.ComponentModel.BackgroundWorker
        Me.Worker3 = New System.ComponentModel.BackgroundWorker
        Me.lblInterval = New System.Windows.Forms.Label
        Me.Toolbar1.SuspendLayout()
        Me.TabControl.SuspendLayout()
        Me.TabPageChart.SuspendLayout()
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
        Me.Toolbar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoominToolStripButton, Me.ZoomOutToolStripButton, Me.CrossHairToolStripButton, Me.ArrowToolStripButton, Me.toolStripSeparator1, Me.OptionsToolStripButton, Me.AlarmsToolStripButton, Me.GridToolStripButton, Me.ThreeDToolStripButton, Me.ToolStripSeparator2, Me.ToolStripLabel2, Me.cboGraphTrace, Me.ToolStripSeparator3, Me.ToolStripButtonShowAll, Me.ToolStripLabelInterval, Me.cboDataInterval})
        Me.Toolbar1.Location = New System.Drawing.Point(0, 0)
        Me.Toolbar1.Name = "Toolbar1"
        Me.Toolbar1.Size = New System.Drawing.Size(618, 25)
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
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.AutoSize = False
        Me.ToolStripLabel2.Margin = New System.Windows.Forms.Padding(0)
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(39, 23)
        Me.ToolStripLabel2.Text = "Chart:"
        '
        'cboGraphTrace
        '
        Me.cboGraphTrace.AutoSize = False
        Me.cboGraphTrace.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGraphTrace.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboGraphTrace.Items.AddRange(New Object() {""})
        Me.cboGraphTrace.Margin = New System.Windows.Forms.Padding(0)
        Me.cboGraphTrace.Name = "cboGraphTrace"
        Me.cboGraphTrace.Size = New System.Drawing.Size(150, 23)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonShowAll
        '
        Me.ToolStripButtonShowAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonShowAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonShowAll.Name = "ToolStripButtonShowAll"
        Me.ToolStripButtonShowAll.Size = New System.Drawing.Size(66, 22)
        Me.ToolStripButtonShowAll.Text = "Show All..."
        Me.ToolStripButtonShowAll.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.ToolStripButtonShowAll.ToolTipText = "Show all raw data values"
        Me.ToolStripButtonShowAll.Visible = False
        '
        'ToolStripLabelInterval
        '
        Me.ToolStripLabelInterval.Margin = New System.Windows.Forms.Padding(0)
        Me.ToolStripLabelInterval.Name = "ToolStripLabelInterval"
        Me.ToolStripLabelInterval.Size = New System.Drawing.Size(49, 25)
        Me.ToolStripLabelInterval.Text = "Interval:"
        '
        'cboDataInterval
        '
        Me.cboDataInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDataInterval.DropDownWidth = 100
        Me.cboDataInterval.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboDataInterval.Name = "cboDataInterval"
        Me.cboDataInterval.Size = New System.Drawing.Size(121, 25)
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
        Me.TabControl.Size = New System.Drawing.Size(618, 223)
        Me.TabControl.TabIndex = 14
        '
        'TabPageChart
        '
        Me.TabPageChart.Controls.Add(Me.lblCoords)
        Me.TabPageChart.Controls.Add(Me.Chart1)
        Me.TabPageChart.Location = New System.Drawing.Point(4, 4)
        Me.TabPageChart.Name = "TabPageChart"
        Me.TabPageChart.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageChart.Size = New System.Drawing.Size(610, 197)
        Me.TabPageChart.TabIndex = 0
        Me.TabPageChart.Text = "Chart"
        Me.TabPageChart.UseVisualStyleBackColor = True
        '
        'lblCoords
        '
        Me.lblCoords.Location = New System.Drawing.Point(443, 160)
        Me.lblCoords.Name = "lblCoords"
        Me.lblCoords.Size = New System.Drawing.Size(147, 13)
        Me.lblCoords.TabIndex = 16
        '
        'Chart1
        '
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Location = New System.Drawing.Point(0, 0)
        Me.Chart1.Name = "Chart1"
        Series1.ChartArea = "ChartArea1"
        Series1.Legend = "Legend1"
        Series1.Name = "Series1"
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Size = New System.Drawing.Size(507, 173)
        Me.Chart1.TabIndex = 5
        Me.Chart1.Text = "Chart1"
        Me.Chart1.Visible = False
        '
        'TabPageSummary
        '
        Me.TabPageSummary.Controls.Add(Me.dgvSummary)
        Me.TabPageSummary.Location = New System.Drawing.Point(4, 4)
        Me.TabPageSummary.Name = "TabPageSummary"
        Me.TabPageSummary.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSummary.Size = New System.Drawing.Size(610, 197)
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
        Me.dgvSummary.Size = New System.Drawing.Size(604, 191)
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
        Me.TabPageData.Size = New System.Drawing.Size(610, 197)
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
        Me.dgvData.Size = New System.Drawing.Size(604, 191)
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
        Me.TabPageStatistics.Size = New System.Drawing.Size(610, 197)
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
        Me.C1FlexStatistics.Size = New System.Drawing.Size(604, 191)
        Me.C1FlexStatistics.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("C1FlexStatistics.Styles"))
        Me.C1FlexStatistics.TabIndex = 2
        '
        'TabPageCosts
        '
        Me.TabPageCosts.Controls.Add(Me.btnRecalc)
        Me.TabPageCosts.Controls.Add(Me.Label1)
        Me.TabPageCosts.Controls.Add(Me.cboTariffs)
        Me.TabPageCosts.Controls.Add(Me.C1FlexCosts)
        Me.TabPageCosts.Location = New System.Drawing.Point(4, 4)
        Me.TabPageCosts.Name = "TabPageCosts"
        Me.TabPageCosts.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageCosts.Size = New System.Drawing.Size(610, 197)
        Me.TabPageCosts.TabIndex = 4
        Me.TabPageCosts.Text = "Costs"
        Me.TabPageCosts.UseVisualStyleBackColor = True
        '
        'btnRecalc
        '
        Me.btnRecalc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRecalc.Location = New System.Drawing.Point(527, 8)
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
        Me.Label1.Location = New System.Drawing.Point(3, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Tariff:"
        '
        'cboTariffs
        '
        Me.cboTariffs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTariffs.FormattingEnabled = True
        Me.cboTariffs.Location = New System.Drawing.Point(61, 10)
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
        Me.C1FlexCosts.Size = New System.Drawing.Size(599, 147)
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
        Me.TabPageAlarms.Size = New System.Drawing.Size(610, 197)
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
        Me.Panel1.Size = New System.Drawing.Size(604, 42)
        Me.Panel1.TabIndex = 1
        '
        'txtLowAlarm
        '
        Me.txtLowAlarm.Location = New System.Drawing.Point(428, 12)
        Me.txtLowAlarm.Name = "txtLowAlarm"
        Me.txtLowAlarm.Size = New System.Drawing.Size(77, 22)
        Me.txtLowAlarm.TabIndex = 5
        '
        'txtHighAlarm
        '
        Me.txtHighAlarm.Location = New System.Drawing.Point(269, 13)
        Me.txtHighAlarm.Name = "txtHighAlarm"
        Me.txtHighAlarm.Size = New System.Drawing.Size(77, 22)
        Me.txtHighAlarm.TabIndex = 4
        '
        'chkLowAlarm
        '
        Me.chkLowAlarm.AutoSize = True
        Me.chkLowAlarm.Location = New System.Drawing.Point(376, 15)
        Me.chkLowAlarm.Name = "chkLowAlarm"
        Me.chkLowAlarm.Size = New System.Drawing.Size(47, 17)
        Me.chkLowAlarm.TabIndex = 3
        Me.chkLowAlarm.Text = "Low"
        Me.chkLowAlarm.UseVisualStyleBackColor = True
        '
        'chkHighAlarm
        '
        Me.chkHighAlarm.AutoSize = True
        Me.chkHighAlarm.Location = New System.Drawing.Point(215, 15)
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
        Me.cboAlarmSel.Size = New System.Drawing.Size(120, 21)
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
        Me.C1FlexAlarms.Size = New System.Drawing.Size(604, 140)
        Me.C1FlexAlarms.Styles = New C1.Win.C1FlexGrid.CellStyleCollection(resources.GetString("C1FlexAlarms.Styles"))
        Me.C1FlexAlarms.TabIndex = 0
        '
        'lblInterval
        '
        Me.lblInterval.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblInterval.AutoSize = True
        Me.lblInterval.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInterval.Location = New System.Drawing.Point(320, 230)
        Me.lblInterval.Name = "lblInterval"
        Me.lblInterval.Size = New System.Drawing.Size(48, 13)
        Me.lblInterval.TabIndex = 18
        Me.lblInterval.Text = "Interval:"
        '
        'frmProSurveyView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(618, 248)
        Me.Controls.Add(Me.lblInterval)
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.Toolbar1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmProSurveyView"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "Survey"
        Me.Toolbar1.ResumeLayout(False)
        Me.Toolbar1.PerformLayout()
        Me.TabControl.ResumeLayout(False)
        Me.TabPageChart.ResumeLayout(False)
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
