Imports System.Data.OleDb
Imports System.Resources
Imports MiviVo.Constants
Imports System.DateTime

Partial Public Class frmMDIMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These are WithEvents, so Handles clauses follow whatever instance is assigned. Assigning a
    ''' new form moves the handlers to it, and assigning Nothing detaches them.
    ''' </summary>
    Private WithEvents mfrmUSB As frmUSB
    Private WithEvents mfrmBluetooth As frmBluetooth
    Private WithEvents mfrmCOMPort As frmCOMPort

    ''' <summary>
    ''' This is typed as the ISurvey interface, so only events declared on ISurvey can be handled
    ''' here. Replacing the active survey rewires those handlers to the new object.
    ''' </summary>
    Private WithEvents mobjActiveSurvey As ISurvey
    Private WithEvents mobjSurveyListener As cSurveyListener

    '-----------------------------------------------------------------------
    'this object is used to print. It is declared in the general 
    'declarations section so that the print job can be tracked by 
    'handling BeginPrint and PrintPage events.

    'this object is used to specify page settings  for a printdocument. 
    Private WithEvents mobjPageSetUpDialog As System.Windows.Forms.PageSetupDialog

End Class
