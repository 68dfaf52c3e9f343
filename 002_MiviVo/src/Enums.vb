Option Strict On

''' <summary>
''' Logger type numbers as ILogger.LoggerType returns them (see modMain.LoggerType): the SPC Mini
''' over USB 1 and over Bluetooth 2, the SPC Pro 3 and the SPC Pulse 4.
''' </summary>
Public Enum eLogger
    cSPMiniMax = LoggerType.SPCMiniUSB
    MiniMax = LoggerType.SPCMiniBluetooth
    cSPMax = LoggerType.SPCPro
    Pulse = LoggerType.SPCPulse
End Enum

''' <summary>
''' The variable numbers of cPulseAlarmManager: consumption, cost, energy and CO2 of channel 1 are
''' 0 to 3, of channel 2 4 to 7 and of channel 3 8 to 11. NoUnit is outside that range, so the
''' alarm manager reads 0 for it.
''' </summary>
Public Enum ePulseUnits
    NoUnit = -1
    Consumption = 0
    Cost = 1
    Energy = 2
    CO2 = 3
    Consumption2 = 4
    Cost2 = 5
    Energy2 = 6
    CO22 = 7
    Consumption3 = 8
    Cost3 = 9
    Energy3 = 10
    CO23 = 11
End Enum

''' <summary>
''' The variable numbers of cProAlarmManager (0 to 2 the phase currents, then voltage, power
''' factor, energy, power, cost, CO2, kVA and kVArh), one for each trace of the Pro survey view's
''' cboGraphTrace in that list's order, from Neutral (energy) on.
''' </summary>
Public Enum MinimaxSummaryIndexes
    Current1 = 0
    Current2 = 1
    Current3 = 2
    Voltage = 3
    ActivePower = 4
    Neutral = 5
    ActiveImportEnergy = 6
    ActiveExportEnergy = 7
    ApparentImportPower = 8
    ApparentExportPower = 9
    PowerFactor = 10
End Enum

''' <summary>
''' Each value is the modMain.SupplyType of the same supply, which equals the number of phases.
''' </summary>
Public Enum EnumSupplyTypes
    eSinglePhase = SupplyType.SinglePhase
    eThreePhase = SupplyType.ThreePhase
End Enum

''' <summary>
''' The scheme numbers of cPhaseColours.GetColour: 0 the original colours, 1 the alternative.
''' </summary>
Public Enum ColourSchemeEnum
    Old_Scheme = 0
    New_Scheme = 1
End Enum

''' <summary>
''' The connected-logger byte of a RENLABEX status reply. The numbers are those of the digit that
''' names the logger in the RENLABEX's uploaded file names (cFTPServer.FileLoggerTypeText).
''' </summary>
Public Enum E_LOGGERTYPE As Byte
    None = 0
    SPC_MINI = 1
    SPC_PULSE = 2
    SPC_PRO = 3
End Enum

''' <summary>
''' The number of attempts passed to a logger's RefreshStatus: a logger that does not answer the
''' first one is given up.
''' </summary>
Public Enum ReadMode
    OK = 1
End Enum

Namespace LoggerInterface

    ''' <summary>
    ''' The cLoggerDescription.LoggerType numbers that frmUSB.GetLogger turns into each logger
    ''' class: SPCMicro the SPC Mini (cLogger), SPCPro the SPC Pro (cSPMax2), SPPSeries the SPC
    ''' Pulse (cSPP) and SPCPulse the RENLABEX (cRENLABEX).
    ''' </summary>
    Public Enum eModelType
        SPCMicro = LoggerType.SPCMiniUSB
        SPCPro = LoggerType.SPCPro
        SPPSeries = LoggerType.SPCPulse
        SPCPulse = LoggerType.RENLABEX
    End Enum

End Namespace
