''' <summary>
''' A logger unit: cLogger (SPC Mini), cSPP (SPC Pulse) or cSPMax2 (SPC Pro). Holds only what the
''' set-up and status forms, the main window and the FTP server call through this type.
''' </summary>
Public Interface ILogger

    ReadOnly Property BatteryVoltage() As Single
    ReadOnly Property CanSetTime() As Boolean
    ReadOnly Property CanWrap() As Boolean
    ReadOnly Property DataRecords() As Long
    ReadOnly Property DateString() As String
    Property DownloadFile() As String
    Property DownloadMode() As Integer
    ReadOnly Property HasData() As Boolean
    ReadOnly Property IntervalString() As String
    ReadOnly Property IsLogging() As Boolean
    ReadOnly Property IsOn() As Boolean
    Property LoggerName() As String
    ReadOnly Property LoggerType() As Integer
    ReadOnly Property MemoryUsed() As Long
    ReadOnly Property PoweringDown() As Boolean
    ReadOnly Property SerialNumber() As String
    ReadOnly Property StartTime() As Date
    ReadOnly Property StatusString() As String
    ReadOnly Property TimeString() As String
    ReadOnly Property WrapOn() As Boolean

    Function DownloadFromFile(ByVal strOutFile As String) As Boolean
    Function GetLoggingInterval(ByVal SurveyLengthSecs As Long) As Long
    Function GetSurveyLength(ByVal IntervalSecs As Integer) As Long
    Function RefreshStatus(ByVal nAttempts As Integer) As Boolean
    Function Reset() As Boolean
    Function SetName(ByVal strName As String) As Boolean
    Function SetTime() As Boolean
    Function SetUp(ByVal nSecs As Byte, ByVal nMins As Byte, ByVal nHours As Byte, ByVal nDayOfWeek As Byte, _
                   ByVal nDayOfMonth As Byte, ByVal nMonth As Byte, ByVal nYear As Byte, _
                   ByVal nLogSecs As Byte, ByVal nLogMins As Byte) As Boolean

End Interface
