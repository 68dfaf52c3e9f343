' Declares part of a Windows Forms survey view that implements ISurveyView, holding
' designer-declared toolbar, axis-panel and channel controls plus fields for a listener, tariff
' data, a cascade flag, a pie-chart angle and application strings. Dispose releases the designer
' component container before the base form cleans itself up.
Option Strict Off
Option Explicit On

Imports System.Xml.XPath
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPulseSurveyView
    Inherits System.Windows.Forms.Form
    Implements ISurveyView

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses attach to these controls, and assigning a new
    ''' control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents chkC1Y1 As System.Windows.Forms.CheckBox
    Friend WithEvents lblY1Coords As System.Windows.Forms.Label
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cboAxisY2 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents PanelAxisY2 As System.Windows.Forms.Panel
    Friend WithEvents btnY2 As System.Windows.Forms.Button
    Friend WithEvents chkC3Y2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkC2Y2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkC1Y2 As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cboDataInterval As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ThreeDToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PieChartToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents cboChannels As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblInterval As System.Windows.Forms.Label

    Private mobjListener As cSurveyListener
    Private mobjTariffs() As cTariffs
    Private mobjCurrentTariff As cTariff
    Private mbCascadeFlag As Boolean
    Private m_PieChartAngle As Integer
    Private m_appStrings As ApplicationStrings

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False the call comes from finalization, where managed objects may
        ' already be finalized, so the container is released only on explicit disposal.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in every case, including a Nothing container.
        MyBase.Dispose(disposing)
    End Sub

End Class
