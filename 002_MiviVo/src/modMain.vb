' Holds application-wide state and helpers: shared logs and settings, the logger, download and
' supply enumerations, and routines for culture-aware parsing, language, data and survey folders,
' folder copying, text cleanup, temp files, Office detection, grid printing and duration text. The
' public globals get no values in this module, so they must be assigned before use. GetDataPath
' and GetCurrentSurveyFolderPath end in a backslash so callers append names directly.
Option Strict On

Imports System
Imports System.IO
Imports System.Text
Module modMain

#Region "Module Level Variables"
    Public Const SYSCOLOR As Integer = &H2FFC080
    Public gobjStartLog As cAppLog
    Public gobjCommsLog As cAppLog
    Public gobjTariffManager As cTariffManager
    Public gbShowErrorMessages As Boolean
    Public gobjPhaseColours As cPhaseColours
    Public gDefaultCO2Factor As Single
    ''' <summary>
    ''' Second culture tried by GetDouble once the current culture fails.
    ''' </summary>
    Public gFileCulture As System.Globalization.CultureInfo

#End Region

#Region "Enumerations"
    ''' <summary>
    ''' Stored as Integer in logger descriptions and compared back against these members, so numbers
    ''' and members must stay in step.
    ''' </summary>
    Public Enum LoggerType
        Unrecognized = 0
        SPCMiniUSB = 1
        SPCMiniBluetooth = 2
        SPCPro = 3
        SPCPulse = 4
        RENLABEX = 5
    End Enum

    Public Enum LoggerDownloadMode
        Direct = 1
        FTPSite = 2
    End Enum

    ''' <summary>
    ''' Each value equals the number of phases.
    ''' </summary>
    Public Enum SupplyType
        SinglePhase = 1
        ThreePhase = 3
    End Enum
#End Region


    Public Function gCurrentCulture() As System.Globalization.CultureInfo
        Return Globalization.CultureInfo.CurrentCulture
    End Function

    ''' <summary>
    ''' Example: en-GB has the English name "English (United Kingdom)", which matches.
    ''' </summary>
    Public Function IsUK() As Boolean
        Return Globalization.CultureInfo.CurrentCulture.EnglishName.ToUpper.Contains("UNITED KINGDOM")
    End Function

    ''' <summary>
    ''' Returns the first successful parse, current culture first, so text valid in both cultures
    ''' takes the current culture's meaning; if both fail a plain Exception is thrown.
    ''' </summary>
    Public Function GetDouble(ByVal sText As String) As Double
        Dim ex As Exception
        Dim db As Double = Double.NaN

        Try
            db = Double.Parse(sText, gCurrentCulture)
            Return db
        Catch ex
        End Try

        Try
            db = Double.Parse(sText, gFileCulture)
            Return db
        Catch ex
        End Try

        Throw New Exception

    End Function


#Region "API Calls"
    ''' <summary>
    ''' ANSI entry points; Windows writes results into the String buffers passed ByVal, which is how
    ''' GetTempFile reads them.
    ''' </summary>
    Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer
    Private Declare Function GetTempFileName Lib "kernel32" Alias "GetTempFileNameA" (ByVal lpszPath As String, ByVal lpPrefixString As String, ByVal wUnique As Integer, ByVal lpTempFileName As String) As Integer

    Public Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Long
#End Region

#Region "App Startup"

    ''' <summary>
    ''' Application folder plus "Languages", with no trailing backslash.
    ''' </summary>
    Public Function GetLanguagePath() As String
        Dim sPath As String

        sPath = My.Application.Info.DirectoryPath
        If sPath.EndsWith("\") = False Then sPath += "\"
        sPath += "Languages"

        Return sPath
    End Function

	''' <summary>
	''' Returns the base name of the first XML file starting with sLangCode, ignoring case; else the
	''' last one starting with EN; else the first file. Example: de-DE.xml and en-GB.xml with "fr"
	''' give "en-GB". An empty code matches the first file. Nothing if the folder is missing or has
	''' no XML.
	''' </summary>
	Public Function GetLanguage(ByVal sLangCode As String) As String
		Dim sPath, sFile, sName, sExt As String
		Dim di As DirectoryInfo
		Dim fi() As FileInfo
		Dim i As Integer
		Dim sEngFile As String

		sPath = GetLanguagePath()
		sEngFile = vbNullString

		di = New DirectoryInfo(sPath)
		If di.Exists = True Then
			fi = di.GetFiles("*.xml")
			If fi.Length > 0 Then
				For i = 0 To fi.Length - 1
					sName = fi(i).Name
					sExt = fi(i).Extension

					If sName.ToUpper.StartsWith(sLangCode.ToUpper) Then
						' Replace drops every occurrence of the extension text, not only the final
						' one.
						Return sName.Replace(sExt, vbNullString)
					Else
						If sName.ToUpper.StartsWith("EN") Then
							sEngFile = sName.Replace(sExt, vbNullString)
						End If
					End If
				Next

				If sEngFile <> vbNullString Then
					Return sEngFile
				Else
					Return fi(0).Name.Replace(fi(0).Extension, vbNullString)
				End If
			Else
				Return Nothing
			End If
		Else
			Return Nothing
		End If
	End Function

#End Region

#Region "General Procedures"

    Public Function GetDataPath() As String
        Dim sPath As String

        sPath = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
        If sPath.EndsWith("\") = False Then
            sPath += "\"
        End If
        Return sPath

    End Function

    ''' <summary>
    ''' Uses the folder chosen in the main form's combo box; an empty path, or Nothing, which VB's =
    ''' treats as empty, falls back to "Surveys\My Surveys" under GetDataPath.
    ''' </summary>
    Public Function GetCurrentSurveyFolderPath() As String
        Dim objSurveyManager As cSurveyManager
        Dim strSelectedFolder As String
        Dim strPath As String

        objSurveyManager = New cSurveyManager
        strSelectedFolder = CStr(frmMDIMain.cboSurveyFolders.SelectedItem)
        strPath = objSurveyManager.GetFolderPath(strSelectedFolder)
        If strPath = String.Empty Then
            strPath = GetDataPath() + "Surveys\My Surveys"
        End If

        If strPath.EndsWith("\") = False Then
            strPath += "\"
        End If

        Return strPath

    End Function

    Public Function GetDefaultSurveyFolderPath() As String
        Dim objSurveyManager As cSurveyManager
        Dim strPath As String

        objSurveyManager = New cSurveyManager
        strPath = objSurveyManager.GetDefaultFolderPath
        Return strPath

    End Function

    ''' <summary>
    ''' Recursively copies Src into Dest, overwriting same-named files; throws
    ''' DirectoryNotFoundException if Src is missing. Returns False when the user cancels;
    ''' subfolders pass bQuiet True so only the top call can prompt.
    ''' </summary>
    Public Function CopyDirectory(ByVal Src As String, ByVal Dest As String, Optional ByVal bQuiet As Boolean = False) As Boolean
        Dim arrFiles() As String
        Dim file As String

        If Not IO.Directory.Exists(Src) Then
            Throw New IO.DirectoryNotFoundException("The directory " & Src & " does not exists")
        End If
        ' The empty branches mean the prompt appears only when Dest exists and bQuiet is False.
        If Not IO.Directory.Exists(Dest) Then
        ElseIf bQuiet = True Then
        ElseIf MessageBox.Show("directory " & Dest & " already exists." & vbCrLf & "If you continue, any files with the same name will be overwritten", "Continue?", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Cancel Then
            Exit Function
        End If

        ' Dest must be non-empty, as Substring on an empty string throws.
        If Dest.Substring(Dest.Length - 1, 1) <> IO.Path.DirectorySeparatorChar Then
            Dest &= IO.Path.DirectorySeparatorChar
        End If

        If Not IO.Directory.Exists(Dest) Then
            IO.Directory.CreateDirectory(Dest)
        End If

        arrFiles = IO.Directory.GetFileSystemEntries(Src)
        For Each file In arrFiles
            If IO.Directory.Exists(file) Then
                Call CopyDirectory(file, Dest & IO.Path.GetFileName(file), True)
            Else
                IO.File.Copy(file, Dest & IO.Path.GetFileName(file), True)
            End If
        Next
        Return True

    End Function

    ''' <summary>
    ''' Removes those two characters and returns "&lt;Unidentified&gt;" if nothing remains; strName
    ''' must not be Nothing.
    ''' </summary>
    Public Function GetDeviceName(ByVal strName As String) As String

        strName = strName.Replace(Chr(127), "")
        strName = strName.Replace(Chr(16), "")
        If strName = vbNullString Then strName = "<Unidentified>"
        Return strName

    End Function

    ''' <summary>
    ''' Each character invalid in a file name, path separators included, becomes "-", e.g. "a/b:c"
    ''' gives "a-b-c".
    ''' </summary>
    Public Function CleanseFileName(ByVal sFileName As String) As String
        Dim c As Char
        Dim invalidChars As Char()
        Dim sb As StringBuilder

        sb = New StringBuilder(sFileName)
        invalidChars = IO.Path.GetInvalidFileNameChars

        For Each c In invalidChars
            sb.Replace(c, "-")
        Next
        Return sb.ToString
    End Function

    Public Sub CursorWait()

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

    End Sub

    Public Sub CursorDefault()

        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Splits the seconds between d1 and d2 into days, hours, minutes and seconds, listing only
    ''' non-zero parts with plural s. Example: 90061 s gives "1 day 1 hour 1 minute 1 second"; 7260
    ''' s gives "2 hours 1 minute". Equal dates or d2 before d1 give Nothing.
    ''' </summary>
    Public Function GetDurationString(ByVal d1 As Date, ByVal d2 As Date) As String
        Dim strDuration As String = Nothing
        Dim nTotSec As Long
        Dim nDays As Long
        Dim nHours As Long
        Dim nMins As Long

        nTotSec = DateDiff("s", d1, d2)
        nDays = nTotSec \ 86400
        If nDays > 0 Then
            strDuration = CStr(nDays) + " day"
            If nDays > 1 Then
                strDuration += "s"
            End If
        End If
        nTotSec -= nDays * 86400

        nHours = nTotSec \ 3600
        If nHours > 0 Then
            ' strDuration starts as Nothing, which equals vbNullString, so a space is added only
            ' after the first part.
            If strDuration <> vbNullString Then strDuration += " "
            strDuration += CStr(nHours) + " hour"
            If nHours > 1 Then
                strDuration += "s"
            End If
        End If
        nTotSec -= nHours * 3600

        nMins = nTotSec \ 60
        If nMins > 0 Then
            If strDuration <> vbNullString Then strDuration += " "
            strDuration += CStr(nMins) + " minute"
            If nMins > 1 Then
                strDuration += "s"
            End If
        End If
        nTotSec -= nMins * 60

        If nTotSec > 0 Then
            If strDuration <> vbNullString Then strDuration += " "
            strDuration += CStr(nTotSec) + " second"
            If nTotSec > 1 Then
                strDuration += "s"
            End If
        End If

        GetDurationString = strDuration

    End Function

    ''' <summary>
    ''' True only when the mail clients key's default value is "Microsoft Outlook", ignoring case.
    ''' </summary>
    Public Function IsOutlookInstalled() As Boolean
        Dim strKey As String

        strKey = CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Clients\Mail", "", ""))
        If strKey.ToLower = "microsoft outlook" Then Return True Else Return False

    End Function

    Public Function IsExcelInstalled() As Boolean
        Dim strKey As String

        ' Any non-empty CurVer default counts as installed; a missing key gives Nothing and False.
        strKey = CStr(My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\Excel.Sheet\CurVer", "", ""))
        If strKey Is Nothing OrElse strKey.Length <= 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Function IsWordInstalled() As Boolean
        Dim strKey As String

        strKey = CStr(My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\Word.Document\CurVer", "", ""))
        If strKey Is Nothing OrElse strKey.Length <= 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Function RemoveCRLF(ByVal vString As String) As String
        Dim strTemp As String

        strTemp = Replace(vString, Chr(10), "")
        strTemp = Replace(strTemp, Chr(13), "")

        RemoveCRLF = strTemp

    End Function

    Public Function RemoveSpaces(ByVal vString As String) As String
        Dim strTemp As String

        ' Null characters go too, e.g. "A B" followed by a null gives "AB".
        strTemp = Replace(vString, Chr(0), "")
        RemoveSpaces = Replace(strTemp, " ", "")

    End Function

    ''' <summary>
    ''' Returns a unique temp file name, which Windows also creates as an empty file, or the fixed
    ''' Temp.tmp under GetDataPath when either call fails.
    ''' </summary>
    Public Function GetTempFile() As String
        Dim nRet As Integer
        Dim strPath As String
        Dim strName As String

        strPath = New String("0"c, 512)
        strName = New String("0"c, 576)

        'Get the temp path
        nRet = GetTempPath(512, strPath)
        ' GetTempPath returns the path length or the size it needs, so 512 or more means the path
        ' did not fit and the fallback is used.
        If nRet > 0 And nRet < 512 Then
            'Pass the temp path, prefix to the file name and
            '0 to have windows assign a unique value
            nRet = GetTempFileName(strPath, "MRDB", 0, strName)
            'If the temp file name was succesful Then return it
            'otherwise use Temp.tmp in the data folder
            If nRet <> 0 Then
                Return Left(strName, InStr(strName, vbNullChar) - 1)
            End If
        End If

        Return GetDataPath() & "Temp.tmp"

    End Function

    Public Sub FeatureNotAvailable()

        MessageBox.Show("This feature is not yet available.", "PowerPackPro", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)

    End Sub

    ''' <summary>
    ''' Accepts "primary:secondary" with both sides numeric and primary at least secondary: "200:5"
    ''' is True; "5:200", "200" and "1:2:3" are False.
    ''' </summary>
    Public Function IsCTRatio(ByVal strRatio As String) As Boolean
        Dim bIsRatio As Boolean = False
        Dim nPos As Integer
        Dim strPrimary As String
        Dim strSecondary As String

        nPos = InStr(strRatio, ":")
        If nPos > 0 Then

            strPrimary = Left(strRatio, nPos - 1)
            strSecondary = Right(strRatio, Len(strRatio) - nPos)
            If IsNumeric(strPrimary) And IsNumeric(strSecondary) Then
                If Val(strPrimary) >= Val(strSecondary) Then
                    bIsRatio = True
                End If
            End If
        End If

        Return bIsRatio

    End Function

#End Region

#Region "Printing"
    ''' <summary>
    ''' With the dialog, settings start from objPrinterSettings and on OK are written back through
    ''' ByRef; Cancel prints nothing. Without it the document keeps its default printer and
    ''' objPrinterSettings is unused.
    ''' </summary>
    Public Sub PrintDataGridView(ByRef objDGV As DataGridView, ByRef objPrinterSettings As Printing.PrinterSettings, bShowPrintDialog As Boolean, strHeader As String)
        Dim objPrintDoc As System.Drawing.Printing.PrintDocument
        Dim objPrintDlg As PrintDialog
        Dim objPrinter As cDataGridViewPrinter

        objPrintDoc = New System.Drawing.Printing.PrintDocument
        If bShowPrintDialog = True Then
            objPrintDlg = New PrintDialog
            With objPrintDlg
                .AllowCurrentPage = False
                .AllowPrintToFile = False
                .AllowSelection = False
                .AllowSomePages = False
                .PrintToFile = False
                .ShowHelp = False
                .PrinterSettings = objPrinterSettings
            End With

            If objPrintDlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            objPrinterSettings = objPrintDlg.PrinterSettings
            objPrintDoc.DocumentName = "PowerPackPro"
            objPrintDoc.PrinterSettings = objPrinterSettings
        End If

        objPrinter = New cDataGridViewPrinter
        Call objPrinter.SetHeader(strHeader)
        Call objPrinter.SetDataGridView(objDGV)
        Call objPrinter.SetPrintDocument(objPrintDoc)
        Call objPrintDoc.Print()
    End Sub
#End Region

#Region "Interval Text"
    ''' <summary>
    ''' Under 60 gives seconds; otherwise whole minutes with the remainder dropped: 90 gives "1
    ''' minute", 150 gives "2 minutes".
    ''' </summary>
    Public Function GetIntervalText(ByVal nSecs As Integer) As String
        Dim nMins As Integer

        If nSecs < 60 Then
            If nSecs = 1 Then Return "1 second" Else Return CStr(nSecs) + " seconds"
        Else
            nMins = nSecs \ 60
            If nMins = 1 Then Return "1 minute" Else Return CStr(nMins) + " minutes"
        End If
    End Function
#End Region

End Module
