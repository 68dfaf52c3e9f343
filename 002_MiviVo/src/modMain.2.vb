Option Strict On

Partial Module modMain

#Region "Enumerations"
    ''' <summary>
    ''' Logger type numbers as the loggers' LoggerType properties return them, so each member
    ''' equals the LoggerType value of the same logger: SPC Mini (cLogger) 1, SPC Pro (cSPMax2) 3,
    ''' SPC Pulse (cSPP) 4. No logger of this program reports mmltWQLogger.
    ''' </summary>
    Public Enum LoggerTypes
        mmltSPCMini_Logger = LoggerType.SPCMiniUSB
        mmltSPCMax2Logger = LoggerType.SPCPro
        mmltPulseLogger = LoggerType.SPCPulse
        mmltWQLogger = 6
        LOGGER_TYPE_PULSE = LoggerType.SPCPulse
        SPMax2 = LoggerType.SPCPro
    End Enum
#End Region

End Module
