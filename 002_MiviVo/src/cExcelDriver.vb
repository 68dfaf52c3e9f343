Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop

Friend Class cExcelDriver
	'======================================================================
	'Name     : Microsoft Excel DLL
	'Filename : MSExcel.dll
	'Version  : 2.0
	'
	'Purpose  :
	'Used to transfer logged information into Microsoft Excel
	'
	'Modification History:
	'Date        Version          Details of modifications
	'27/08/1997  1.0              Begun development
	'30/01/2000  1.1              Bug fixes
	' *   24.08.200   Version 1.2
	'- Added option to leave Excel open for subsequent logs
	'- added ability to control when Excel is made visible
	'
	'Organisation of Code
	'The code will be organised into the following areas:
	'1. Declarations
	'   Global constants and variables
	'   Windows API functions and constants
	'2. Dll Instance management
	'3. Form runner
	'4. Public interface
	'5. Privates
	'6. Excel manipulation
	'=====================================================================

	Private Const nErrorNone As Short = 0
	Private Const nErrorFileNotFound As Short = 53

	'Used as a temp file that we use
	Private mvarTempfile As String
	
	'Used to control whether to leave Excel open after use.
	Private mbLeaveOpen As Boolean

	'=====================================================================
	'Section    : Excel manipulation
	'Purpose    : Used to interface with Excel and manipulate its content
	'=====================================================================
	
	Private mnCurrentRow As Integer
	Private mnCurrentCol As Integer
	''' <summary>
	''' This is a 1-based worksheet index. It stays 0 until a move or search sets it.
	''' </summary>
	Private mnCurrentWorkSheet As Integer
	
	'Holds a reference to the Excel object
	Private WithEvents mobjExcel As Excel.Application
	
	'Set the current window state
	
	Public Sub SetWindowState(ByVal vData As Short)
		On Error Resume Next
		
		' The window state is only changed while Excel is visible.
		If ExcelIsVisible Then
			mobjExcel.WindowState = vData
		End If
	End Sub
	
	'Let us know whether to leave Excel open
	Public Property LeaveOpen() As Boolean
		Get
			LeaveOpen = mbLeaveOpen
		End Get
		Set(ByVal Value As Boolean)
			mbLeaveOpen = Value
		End Set
	End Property
	
	'Set reasonable defaults for everything
	Public Sub New()
		On Error Resume Next
		' An already running Excel is reused. Only when GetObject raises an error is a new
		' instance started.
		mobjExcel = GetObject(, "Excel.application")
		If Err.Number > 0 Then
			mobjExcel = CreateObject("Excel.application")
		End If
		Err.Clear()
		
		On Error GoTo 0
	End Sub
	
	Public Function ExcelIsVisible() As Boolean
		If Not mobjExcel Is Nothing Then
			ExcelIsVisible = mobjExcel.Visible
		End If
	End Function
	
	'Open an existing template. This is normally used when one wishes to open a
	'template (.XLT file) in order perform additional modifications for the particular
	'log output.
	Public Function LoadTemplate(ByVal vTemplate As String, ByRef _appStrings As ApplicationStrings) As String
		' The result is a message for the caller, and an empty string means success. Each failure
		' path returns one of the application strings instead.
		If vTemplate = vbNullString Then
			LoadTemplate = _appStrings.ExcelNoFileSpecified
			Exit Function
		End If
		
		'Open Excel
		On Error Resume Next
		mobjExcel = GetObject(, "Excel.application")
		If Err.Number > 0 Then
			mobjExcel = CreateObject("Excel.application")
		End If
		Err.Clear()
		On Error GoTo 0
		
		'Load the template file
		On Error Resume Next
		mobjExcel.Workbooks.Open(vTemplate)
		' Any error from Open is reported as a missing file, and the code stops there.
		If Err.Number <> 0 Then
			LoadTemplate = _appStrings.ExcelFileNotFound
			Exit Function
		End If
		
		'Position on the first data item
		With mobjExcel
			.ActiveWindow.Left = 0
			.ActiveWindow.Top = 0
			.ActiveWindow.WindowState = Excel.XlWindowState.xlMaximized
			.ActiveWorkbook.Worksheets(1).Activate()
		End With
		
		'Save the file using another name
		On Error Resume Next
		' Each pass picks a fresh temporary name and deletes any file already there. The loop ends
		' once the delete succeeds (error 0) or finds no file (error 53); any other error, such as
		' a locked file, tries another name.
		Do 
			mvarTempfile = modMain.GetTempFile
			Kill(mvarTempfile)
		Loop Until (Err.Number = 0) Or (Err.Number = 53)
		On Error GoTo 0
		' Saving under the temporary name means later saves never write over the template itself.
		If Not SaveAs(mvarTempfile) Then
			LoadTemplate = _appStrings.ExcelFileNotFound
			Exit Function
		End If
		
		LoadTemplate = vbNullString
	End Function
	
	'Change Excel's caption from the usual Excel to something else.
	Public Sub SetCaption(ByVal strCaption As String)
		If mobjExcel Is Nothing = False Then
			If Not mobjExcel.ActiveWorkbook Is Nothing Then
				mobjExcel.ActiveWorkbook.Windows.Item(1).Caption = vbNullString
			End If
			mobjExcel.Caption = strCaption
		End If
	End Sub
	
	Public Sub LoadData()
		Dim nCol As Integer
		Dim nRow As Integer
		
		If mobjExcel Is Nothing = False Then
			mobjExcel.Cursor = Excel.XlMousePointer.xlWait
			
			Dim objAxis As Excel.Axis
			Dim objChart As Excel.Chart
			Dim objChartObject As Excel.ChartObject
			' The axis maximum of 200 leaves room above the generated values, which never reach
			' 100.
			For Each objChartObject In mobjExcel.ActiveWorkbook.Sheets("Sheet1").ChartObjects
				objChart = objChartObject.Chart
				objAxis = CType(objChart.Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary), Excel.Axis)
				objAxis.MaximumScaleIsAuto = False
				objAxis.MaximumScale = 200
			Next
			
			Randomize()
			
			For nCol = 1 To 35
				For nRow = 2 To 49
					If (nCol < 27) Then
						' Columns 1 to 26 map to the letters A to Z, and columns 27 to 35 map to
						' AA to AI. For example, column 28 gives "AB". Rows 2 to 49 each get a
						' random value from 50 up to but not including 100.
						mobjExcel.ActiveWorkbook.Sheets("Data").Range(Chr(64 + nCol) & nRow) = 50 + Rnd() * 50
					Else
						mobjExcel.ActiveWorkbook.Sheets("Data").Range("A" & Chr(64 + (nCol - 26)) & nRow) = 50 + Rnd() * 50
					End If
				Next 
			Next 
			
			' The workbook is flagged as saved so that closing it does not ask about unsaved
			' changes.
			mobjExcel.ActiveWorkbook.Saved = True
			mobjExcel.Cursor = Excel.XlMousePointer.xlDefault
		End If
	End Sub
	
	'New procedure
	Public Sub SetCursor(ByVal nCursor As Integer)
		On Error Resume Next
		mobjExcel.Cursor = nCursor
	End Sub
	
	'Set this item as visible
	Public Sub SetVisible(ByVal bVisible As Boolean)
		On Error Resume Next
		mobjExcel.Application.Visible = bVisible
		mobjExcel.ScreenUpdating = True
	End Sub
	
	'Reset the state to how we found it
	Public Sub Reset_Renamed()
		On Error Resume Next
		mobjExcel.Worksheets(1).Activate()
		mobjExcel.Range("A1").Activate()
	End Sub
	
	Public Function FullFindCellText(ByVal vstrCellText As String) As Boolean
		Dim i As Short
		Dim bFoundIt As Boolean
		
		' The search stops at the first sheet with a match, and mnCurrentWorkSheet is left on that
		' sheet. If nothing is found, it ends on the last sheet.
		For i = 1 To CShort(mobjExcel.ActiveWorkbook.Worksheets.Count)
			mobjExcel.Worksheets(i).Activate()
			mnCurrentWorkSheet = i
			bFoundIt = FindCellText(vstrCellText)
			If bFoundIt = True Then Exit For
		Next 
		
		FullFindCellText = bFoundIt
	End Function
	
	'Search for the text -- if not found then return a value indicating such.
	' *   Hopefully this works in the majority of cases I could not see how this is
	' *   easily broken!
	Public Function FindCellText(ByVal vstrCellText As String) As Boolean
		Dim strValue As String
		Dim cellFind As Excel.Range
		' Find starts searching after the active cell, so A1 would only be reached last after the
		' search wraps. Checking it first gives A1 precedence.
		mobjExcel.Range("A1").Activate()
		strValue = CStr(mobjExcel.ActiveCell.Text)
		If InStr(strValue, vstrCellText, CompareMethod.Text) > 0 Then
			mnCurrentRow = 1
			mnCurrentCol = 1
			FindCellText = True
		Else

			cellFind = mobjExcel.Cells.Find(vstrCellText, mobjExcel.ActiveCell, Excel.XlFindLookIn.xlValues,
			                         Excel.XlLookAt.xlPart, Excel.XlSearchOrder.xlByRows, Excel.XlSearchDirection.xlNext, False)
			If cellFind Is Nothing Then
				' A row and column of 0 mean that the last search found nothing.
				mnCurrentRow = 0
				mnCurrentCol = 0
				FindCellText = False
			Else
				' A match whose formula differs from its value holds a formula, and it counts as
				' not found. The search does not go on to look for a later match.
				If cellFind.Formula <> cellFind.Value Then
					mnCurrentRow = 0
					mnCurrentCol = 0
					FindCellText = False
				Else
					cellFind.Activate()
					mnCurrentRow = cellFind.Row
					mnCurrentCol = cellFind.Column
					FindCellText = True
				End If

			End If

		End If
	End Function
	
	Public Sub WorkSheetMoveFirst()
		mnCurrentWorkSheet = 1
		mobjExcel.Worksheets(mnCurrentWorkSheet).Activate()
	End Sub
	
	Public Sub WorkSheetMoveNext()
		mnCurrentWorkSheet = mnCurrentWorkSheet + 1
		' The index may pass the sheet count, and WorkSheetEOF then returns True. CurrentSheetName
		' needs an index within the count.
		If mnCurrentWorkSheet <= mobjExcel.Worksheets.Count Then
			mobjExcel.Worksheets(mnCurrentWorkSheet).Activate()
		End If
	End Sub
	
	Public Function WorkSheetEOF() As Boolean
		WorkSheetEOF = mnCurrentWorkSheet > mobjExcel.Worksheets.Count
	End Function
	
	Public Function WorkSheetCount() As Short
		WorkSheetCount = CShort(mobjExcel.ActiveWorkbook.Worksheets.Count)
	End Function
	
	Public Function CurrentRow() As Integer
		CurrentRow = mnCurrentRow
	End Function
	
	Public Function CurrentCol() As Integer
		CurrentCol = mnCurrentCol
	End Function
	
	Public Function CurrentSheetName() As String
		CurrentSheetName = mobjExcel.Worksheets(mnCurrentWorkSheet).Name
	End Function
	
	Public Function GetCellText(ByVal nRow As Integer, ByVal nCol As Integer) As String
		On Error Resume Next
		' Reading a cell activates it, so the selection moves to that cell.
		mobjExcel.Cells(nRow, nCol).Activate()
		GetCellText = CStr(mobjExcel.ActiveCell.Text)
	End Function
	
	Public Sub SetCellText(ByVal nRow As Integer, ByVal nCol As Integer, ByVal vstrText As String)
		On Error Resume Next
		mobjExcel.Cells(nRow, nCol).Value = vstrText
	End Sub
	
	'This is an implementation of SetCellText which sets the text in the defined sheet. See SetCellText for more details.
	Public Sub SetSheetCellText(ByVal strSheet As String, ByVal nRow As Integer, ByVal nCol As Integer, ByVal vstrText As String)
		On Error Resume Next
		mobjExcel.Worksheets(strSheet).Cells(nRow, nCol).Value = vstrText
	End Sub
	
	Public Sub ReplaceSheetCellText(ByVal strSheet As String, ByVal nRow As Integer, ByVal nCol As Integer, ByVal vstrToken As String, ByVal vstrText As String)
		On Error Resume Next
		' Only the token inside this single cell is replaced, and the rest of the cell's text
		' stays as it was.
		mobjExcel.Worksheets(strSheet).Cells(nRow, nCol).Replace(vstrToken, vstrText)
	End Sub
	
	Public Sub SetCellDate(ByVal nRow As Integer, ByVal nCol As Integer, ByVal vdatDate As Date)
		On Error Resume Next
		mobjExcel.Cells(nRow, nCol).Value = vdatDate
	End Sub
	
	Public Sub SetSheetCellDate(ByVal strSheet As String, ByVal nRow As Integer, ByVal nCol As Integer, ByVal vdatDate As Date)
		On Error Resume Next
		mobjExcel.Worksheets(strSheet).Cells(nRow, nCol).Value = vdatDate
	End Sub
	
	Public Function SaveAs(ByVal vstrFile As String) As Boolean
		On Error Resume Next
		mobjExcel.ActiveWorkbook.SaveAs(vstrFile)
		If Err.Number = 0 Then SaveAs = True
	End Function
	
	Public Function NewWorkbook() As Boolean
		On Error Resume Next
		mobjExcel.Workbooks.Add()
		If Err.Number = 0 Then NewWorkbook = True
	End Function
	
	Public Function GetWorkbook() As Boolean
		On Error Resume Next
		' When no workbook is open, a new Excel instance with one blank workbook takes the place
		' of the current reference.
		If mobjExcel.Workbooks.Count = 0 Then
			'opps Excel is not running we need to add a wb - this should only happen if its closed before the log has ended
			mobjExcel.Quit()
			mobjExcel = New Excel.ApplicationClass
			mobjExcel.Workbooks.Add()
		End If
		If Err.Number = 0 Then GetWorkbook = True
	End Function
	
	'Paste the information in the clipboard into the sheet. Excel automatically
	'pastes in to the sheet currently occupy.
	Public Sub Paste()
		On Error Resume Next
		Dim wsTemp As Excel.Worksheet
		
		wsTemp = mobjExcel.ActiveSheet
		' Version "9.0" pastes with Paste, and every other version uses PasteSpecial.
		If mobjExcel.Version = "9.0" Then
			wsTemp.Paste()
		Else
			wsTemp.PasteSpecial()
		End If
		wsTemp.Columns.AutoFit()
	End Sub
	
	'Close the workbook
	Public Function CloseWorkbook() As Boolean
		On Error Resume Next
		mobjExcel.ActiveWorkbook.Close(False)
		If Err.Number = 0 Then CloseWorkbook = True
	End Function
	
	Public Sub Position(ByVal nLeft As Integer, ByVal nTop As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer)
		Dim objTemp As Excel.Application
		If mobjExcel Is Nothing = False Then
			objTemp = mobjExcel
			objTemp.WindowState = Excel.XlWindowState.xlNormal
			' The arguments are in twips and Excel works in points, at 20 twips per point. For
			' example, a width of 1440 becomes 72 points.
			objTemp.Left = nLeft / 20
			objTemp.Top = nTop / 20
			objTemp.Width = nWidth / 20
			objTemp.Height = nHeight / 20
			objTemp = Nothing
		End If
	End Sub
	
	'Sets the Y scale to have the top gridline limit set by the value
	Public Sub ScaleChartsYMax(ByVal dblScaleMax As Double)
		Dim objAxis As Excel.Axis
		Dim objChart As Excel.Chart
		Dim objChartObject As Excel.ChartObject
		
		If mobjExcel Is Nothing = False Then
			For Each objChartObject In mobjExcel.ActiveWorkbook.Sheets("View").ChartObjects
				objChart = objChartObject.Chart
				objAxis = objChart.Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary)
				objAxis.MaximumScaleIsAuto = False
				objAxis.MaximumScale = dblScaleMax
			Next
		End If
	End Sub
	
	'Simple enough -- regardless of the document state mark it as saved.
	'Thus avoiding any irritating questions about whether the document is saved!
	Public Sub MarkAsSaved(ByVal bSaved As Boolean)
		On Error Resume Next
		mobjExcel.ActiveWorkbook.Saved = bSaved
	End Sub
	
	'Set the current active worksheet
	Public Sub SetWorkSheet(ByVal strSheetName As String)
		mobjExcel.ActiveWorkbook.Worksheets(strSheetName).Activate()
	End Sub
End Class
