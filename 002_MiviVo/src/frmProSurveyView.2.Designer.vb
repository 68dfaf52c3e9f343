Partial Class frmProSurveyView
    Inherits System.Windows.Forms.Form

    Public WithEvents Toolbar1 As System.Windows.Forms.ToolStrip
    Public WithEvents AlarmsToolStripButton As System.Windows.Forms.ToolStripButton
    Public WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents ZoominToolStripButton As System.Windows.Forms.ToolStripButton
    Public WithEvents ZoomOutToolStripButton As System.Windows.Forms.ToolStripButton
    Public WithEvents CrossHairToolStripButton As System.Windows.Forms.ToolStripButton
    Public WithEvents ArrowToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPageChart As System.Windows.Forms.TabPage
    Friend WithEvents TabPageSummary As System.Windows.Forms.TabPage
    Friend WithEvents TabPageData As System.Windows.Forms.TabPage
    Friend WithEvents TabPageStatistics As System.Windows.Forms.TabPage
    Friend WithEvents TabPageCosts As System.Windows.Forms.TabPage
    Friend WithEvents TabPageAlarms As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cboGraphTrace As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents dgvSummary As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvData As System.Windows.Forms.DataGridView
    Friend WithEvents C1FlexStatistics As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboTariffs As System.Windows.Forms.ComboBox
    Friend WithEvents C1FlexCosts As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents btnRecalc As System.Windows.Forms.Button
    Friend WithEvents Count As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DateTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Cost As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Energy As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Power As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Current As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents C1FlexAlarms As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtHighAlarm As System.Windows.Forms.TextBox
    Friend WithEvents chkLowAlarm As System.Windows.Forms.CheckBox
    Friend WithEvents chkHighAlarm As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboAlarmSel As System.Windows.Forms.ComboBox
    Friend WithEvents txtLowAlarm As System.Windows.Forms.TextBox
    Friend WithEvents GridToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Worker As System.ComponentModel.BackgroundWorker
    Friend WithEvents Worker2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents OptionsToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ThreeDToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ToolStripLabelInterval As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cboDataInterval As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblCoords As System.Windows.Forms.Label
    Friend WithEvents Worker3 As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblInterval As System.Windows.Forms.Label

End Class
