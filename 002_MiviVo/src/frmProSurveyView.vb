Option Strict Off
Option Explicit On
Imports DorvinorMMDB.cLogger
Imports C1.Win.C1FlexGrid
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmProSurveyView
    Inherits System.Windows.Forms.Form
    Implements ISurveyView

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose, not from the finalizer. The field
        ' is Nothing when the designer created no components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call must run even when no components exist, so the form's own handle and child
        ' controls are still released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolStripButtonShowAll As System.Windows.Forms.ToolStripButton

#Region "Interface Variables"
    ''' <summary>
    ''' This field is not WithEvents, so Handles clauses cannot bind to any events it raises. The
    ''' same holds for the tariff fields below.
    ''' </summary>
    Private mobjListener As cSurveyListener
    Private mobjTariffs As cTariffs
    Private mobjCurrentTariff As cTariff
    Private mbCascadeFlag As Boolean
    Private mdgvCombo As DataGridViewComboBoxCell
    Private m_appStrings As ApplicationStrings
    Private m_parent As frmMDIMain
    ' This flag is used to track the case where the survey information has changed but the chart has not yet been updated in the view
#End Region

End Class
