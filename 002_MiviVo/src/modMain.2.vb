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

#Region "Download forms"
    ''' <summary>
    ''' The download forms' voltage check: the text must be a number, and a voltage outside 200-260 V
    ''' is kept only when the user confirms it, since the wanted figure is the phase-to-neutral
    ''' voltage (about 240 V), not the line voltage. On a refusal the box gets the focus.
    ''' </summary>
    Friend Function CheckVoltage(ByVal txtVoltage As TextBox, ByVal oStrings As ApplicationStrings) As Boolean
        Dim sngVoltage As Single

        If Not IsNumeric(txtVoltage.Text) Then
            MsgBox(oStrings.DfMsg2, MsgBoxStyle.Exclamation)
            txtVoltage.Focus()
            Return False
        End If
        sngVoltage = CSng(txtVoltage.Text)
        If sngVoltage < 200 Or sngVoltage > 260 Then
            If MsgBox(oStrings.DfMsg1, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                txtVoltage.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Lists the tariffs of one utility, selecting the one with nTariffID when it is among them, else
    ''' the first; with none, the combo holds sNone alone.
    ''' </summary>
    Friend Sub FillTariffCombo(ByVal cboTariff As ComboBox, ByVal sUtility As String, ByVal nTariffID As Long, ByVal sNone As String)
        cboTariff.Items.Clear()
        For Each objTariff As cTariff In gobjTariffManager.Tariffs
            If objTariff.Utility.ToUpper = sUtility.ToUpper Then
                cboTariff.Items.Add(objTariff)
                If objTariff.ID = nTariffID Then cboTariff.SelectedItem = objTariff
            End If
        Next
        If cboTariff.Items.Count = 0 Then
            cboTariff.Items.Add(sNone)
        End If
        If cboTariff.SelectedIndex < 0 Then cboTariff.SelectedIndex = 0
    End Sub
#End Region

End Module
