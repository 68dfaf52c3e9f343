' Declares the private String fields of ApplicationStrings, which inherits Language, grouped by
' blank lines and short comments into runs whose names share a prefix, such as m_mnu, m_tsb,
' m_setupSurvey or m_surveyCommon. None of the fields has an initializer, so each holds Nothing
' until code of ApplicationStrings assigns it. Being a Partial class, ApplicationStrings may be
' split over several declarations, and because the fields are Private, no code outside the class
' can read or set them. The fields are independent storage: similar names in different groups
' never share a value, and numbered runs are separate fields that cannot be indexed, several of
' which skip numbers. Visual Basic ignores case in identifiers, so two field names that differ
' only in capitals would clash.
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.IO.Ports

Imports GarviFen


Partial Public Class ApplicationStrings
    Inherits Language

#Region "Global"

    ''' <summary>
    ''' Seven fields. m_apptitle is lowercase after app, and the six names that follow are in
    ''' alphabetical order, Electricity through Water. Declaration order of fields has no effect on
    ''' behaviour, so that order can be kept or changed freely.
    ''' </summary>
    Private m_apptitle As String
    Private m_Electricity As String
    Private m_Gas As String
    Private m_Heat As String
    Private m_Oil As String
    Private m_Steam As String
    Private m_Water As String

    ''' <summary>
    ''' m_sec and m_secs here, and m_second and m_seconds further down, are four separate fields.
    ''' Setting or reading one never touches the others, so each keeps its own value and stays
    ''' Nothing until it is assigned.
    ''' </summary>
    Private m_None As String
    Private m_amps As String
    Private m_volts As String
    Private m_hertz As String
    Private m_sec As String
    Private m_secs As String

    ''' <summary>
    ''' Singular unit fields cover only second, minute, hour and day. The plural run below adds
    ''' m_weeks and m_months, which have no singular counterpart in this class.
    ''' </summary>
    Private m_second As String
    Private m_minute As String
    Private m_hour As String
    Private m_day As String

    Private m_dateCaption As String
    Private m_kiloWatt As String

    ''' <summary>
    ''' m_kiloWatt above and these three fields are independent strings. No value is derived from
    ''' another, so setting m_kiloWattHour leaves m_kiloWatt and m_kiloVoltAmp unchanged, and the
    ''' reverse holds too.
    ''' </summary>
    Private m_kiloWattHour As String
    Private m_kiloVoltAmpHour As String
    Private m_kiloVoltAmp As String

    Private m_kilogram As String

    ''' <summary>
    ''' m_openBrace and m_closeBrace are distinct from m_dsspOpenBrace and m_dsspCloseBrace in the
    ''' dssp group. Each pair has its own storage, and one pair can hold different text from the
    ''' other.
    ''' </summary>
    Private m_currencySymbol As String
    Private m_currencySymbolCent As String
    Private m_openBrace As String
    Private m_closeBrace As String
    Private m_seconds As String
    Private m_minutes As String
    Private m_hours As String
    Private m_days As String
    Private m_weeks As String
    Private m_months As String

    ''' <summary>
    ''' Fourteen fields run from m_Consumption to m_Lagging. They include a per-phase trio,
    ''' m_Phase1Current to m_Phase3Current, that parallels m_surveyCommonDataCurrent1 to 3 further
    ''' down, but the two sets are separate fields.
    ''' </summary>
    Private m_Consumption As String
    Private m_Cost As String
    Private m_Current As String
    Private m_Energy As String
    Private m_Power As String
    Private m_ApparentPower As String
    Private m_CO2 As String
    Private m_Voltage As String
    Private m_Phase1Current As String
    Private m_Phase2Current As String
    Private m_Phase3Current As String
    Private m_PowerFactor As String
    Private m_Leading As String
    Private m_Lagging As String

    ''' <summary>
    ''' m_Volume and m_Mass, like m_kilogram above, are plain fields. Nothing ties a quantity name
    ''' to a unit name, so each must be set on its own.
    ''' </summary>
    Private m_Volume As String
    Private m_Mass As String

    ''' <summary>
    ''' Seven weekday fields, declared from Sunday to Saturday. Fields cannot be indexed like an
    ''' array, so getting the string for a given weekday means naming the matching field, or listing
    ''' all seven in this order.
    ''' </summary>
    Private m_Weekday3Sun As String
    Private m_Weekday3Mon As String
    Private m_Weekday3Tue As String
    Private m_Weekday3Wed As String
    Private m_Weekday3Thu As String
    Private m_Weekday3Fri As String
    Private m_Weekday3Sat As String

    ''' <summary>
    ''' Twelve format fields: five numbered decimal formats, five date and time formats, and two
    ''' currency-related ones. m_CostRateFormat drops the str prefix the others use. Their content
    ''' is not checked here.
    ''' </summary>
    Private m_strDecimal1Format As String
    Private m_strDecimal2Format As String
    Private m_strDecimal3Format As String
    Private m_strDecimal4Format As String
    Private m_strDecimal5Format As String
    Private m_strDateFormat As String
    Private m_strDateFormatDayNameNumber As String
    Private m_strTimeFormat As String
    Private m_strTimeFormat24 As String
    Private m_strTimeFormatHourMinute As String
    Private m_strCurrencyFormat As String
    Private m_CostRateFormat As String

    ''' <summary>
    ''' m_ChartLowAlarm and m_ChartHighAlarm are separate from m_SurveyCommonLowAlarm and
    ''' m_SurveyCommonHighAlarm. They are also separate from the ChkLowAlarm and ChkHighAlarm fields
    ''' of the proSurveyView, plusSurvey and surveyView groups, so setting one leaves the rest as
    ''' they were.
    ''' </summary>
    Private m_ChartLowAlarm As String
    Private m_ChartHighAlarm As String

    ''' <summary>
    ''' Thirteen RENLABEXCode fields, numbered by name rather than by digits.
    ''' m_RENLABEXCodeFTPServerPort is a String like the rest, so a port number held in it must be
    ''' parsed before it can be used as a number.
    ''' </summary>
    Private m_RENLABEXCodeModem As String
    Private m_RENLABEXCodeNetworkAPN As String
    Private m_RENLABEXCodeNetworkUserName As String
    Private m_RENLABEXCodeNetworkPassword As String
    Private m_RENLABEXCodeFTPURL As String
    Private m_RENLABEXCodeFTPUserName As String
    Private m_RENLABEXCodeFTPPassword As String
    Private m_RENLABEXCodeFTPDirectory As String
    Private m_RENLABEXCodeFTPServerPort As String
    Private m_RENLABEXCodeDataFileTransfer As String
    Private m_RENLABEXCodeStatusFileTransfer As String
    Private m_RENLABEXCodeTransferComplete As String
    Private m_RENLABEXCodeNoStatus As String

    ''' <summary>
    ''' m_RENLABEXUnknownServerName is followed by five m_FTPError...Folder fields and then three
    ''' numbered triples: SynchErrorMessage, SurveyUpdateMessage and NewSurveyMessage. Numbering
    ''' restarts at 1 in each triple, and every triple runs 1 to 3 with no gap.
    ''' </summary>
    Private m_RENLABEXUnknownServerName As String
    Private m_FTPErrorDownloadsFolder As String
    Private m_FTPErrorServerDownloadsFolder As String
    Private m_FTPErrorProcessedFilesFolder As String
    Private m_FTPErrorFailedFilesFolder As String
    Private m_FTPErrorStatusFilesFolder As String
    Private m_FTPSynchErrorMessage1 As String
    Private m_FTPSynchErrorMessage2 As String
    Private m_FTPSynchErrorMessage3 As String
    Private m_FTPSurveyUpdateMessage1 As String
    Private m_FTPSurveyUpdateMessage2 As String
    Private m_FTPSurveyUpdateMessage3 As String
    Private m_FTPNewSurveyMessage1 As String
    Private m_FTPNewSurveyMessage2 As String
    Private m_FTPNewSurveyMessage3 As String
    Private m_FTPUnknownLoggerType As String
    ''' <summary>
    ''' Five FTPRecommend fields close this run. The numbered FTP messages above and m_msgFTP1 to
    ''' m_msgFTP12 further down are different fields, even though they share the FTP wording.
    ''' </summary>
    Private m_FTPRecommendCheckNetwork As String
    Private m_FTPRecommendCheckURL As String
    Private m_FTPRecommendCheckCredentials As String
    Private m_FTPRecommendTryAgain As String
    Private m_FTPRecommendUnidentified As String
    Private m_loggerLoggingOn As String
    Private m_loggerNoCommunication As String
    Private m_loggerLoggingOff As String

    ''' <summary>
    ''' m_loggerMsg1 to m_loggerMsg5 run with no gap, unlike several other numbered runs in this
    ''' class. They are separate from the three m_logger state-style fields just above.
    ''' </summary>
    Private m_loggerMsg1 As String
    Private m_loggerMsg2 As String
    Private m_loggerMsg3 As String
    Private m_loggerMsg4 As String
    Private m_loggerMsg5 As String

    ''' <summary>
    ''' Twenty-four proSurveyView fields. Every suffix in this group also appears under the
    ''' surveyView prefix, which adds m_surveyViewCO2HT and more. The prefixes keep the groups
    ''' apart, so changing the text of one group never changes the other.
    ''' </summary>
    Private m_proSurveyViewZoominToolStripButtonTTT As String
    Private m_proSurveyViewZoomOutToolStripButtonTTT As String
    Private m_proSurveyViewCrossHairToolStripButtonTTT As String
    Private m_proSurveyViewArrowToolStripButtonTTT As String
    Private m_proSurveyViewOptionsToolStripButton As String
    Private m_proSurveyViewOptionsToolStripButtonTTT As String
    Private m_proSurveyViewAlarmsToolStripButtonTTT As String
    Private m_proSurveyViewGridToolStripButton As String
    Private m_proSurveyViewGridToolStripButtonTTT As String
    Private m_proSurveyViewLblCoords As String
    Private m_proSurveyViewColumn1HT As String
    Private m_proSurveyViewColumn2HT As String
    Private m_proSurveyViewCountHT As String
    Private m_proSurveyViewDateTimeHT As String
    Private m_proSurveyViewCostHT As String
    Private m_proSurveyViewEnergyHT As String
    Private m_proSurveyViewPowerHT As String
    Private m_proSurveyViewCurrentHT As String
    Private m_proSurveyViewBtnRecalc As String
    Private m_proSurveyViewLabel1 As String
    Private m_proSurveyViewChkLowAlarm As String
    Private m_proSurveyViewChkHighAlarm As String
    Private m_proSurveyViewLabel2 As String
    Private m_proSurveyViewText As String

    ''' <summary>
    ''' Eleven proSurvey fields; the three Phase...CurrentMultiplier names run 1 to 3 with no gap.
    ''' m_proSurveyThreeDToolStripButtonTTT sits here rather than with the proSurveyView toolbar
    ''' fields, and m_plusSurveyThreeDToolStripButtonTTT is a separate field.
    ''' </summary>
    Private m_proSurveyThreePhase As String
    Private m_proSurveySupply As String
    Private m_proSurveyVoltage As String
    Private m_proSurveyPowerFactor As String
    Private m_proSurveyVoltagePhase As String
    Private m_proSurveyPhase1CurrentMultiplier As String
    Private m_proSurveyPhase2CurrentMultiplier As String
    Private m_proSurveyPhase3CurrentMultiplier As String
    Private m_proSurveyNo As String
    Private m_proSurveyDateTime As String
    Private m_proSurveyThreeDToolStripButtonTTT As String

    ''' <summary>
    ''' m_proSurveyToolStripLbl2 is declared before Lbl1; the number in the name, not the order,
    ''' identifies each label. The plusSurvey group spells the same idea as ToolStripLabel1 to 3, so
    ''' a text search for one spelling misses the other.
    ''' </summary>
    Private m_proSurveyToolStripLbl2 As String
    Private m_proSurveyToolStripLbl1 As String
    Private m_proSurveyLblInterval As String

    ''' <summary>
    ''' Thirty-six m_mnu fields, sorted alphabetically. Sorting places each top-level name, such as
    ''' m_mnuFile, directly before its items, such as m_mnuFileDelete to m_mnuFileSaveAs.
    ''' </summary>
    Private m_mnuEdit As String
    Private m_mnuEditCopy As String
    Private m_mnuEditCut As String
    Private m_mnuEditPaste As String
    Private m_mnuEditSelectAll As String
    Private m_mnuFile As String
    Private m_mnuFileDelete As String
    Private m_mnuFileExit As String
    Private m_mnuFileExport As String
    Private m_mnuFileOpen As String
    Private m_mnuFilePageSetup As String
    Private m_mnuFilePrint As String
    Private m_mnuFilePrintReport As String
    Private m_mnuFileSave As String
    Private m_mnuFileSaveAs As String
    Private m_mnuHelp As String
    Private m_mnuHelpAbout As String
    Private m_mnuHelpWebSite As String
    Private m_mnuLogger As String
    Private m_mnuLoggerDiscover As String
    Private m_mnuLoggerDownload As String
    Private m_mnuLoggerSetup As String
    Private m_mnuLoggerStatus As String
    Private m_mnuTools As String
    Private m_mnuToolsOptions As String
    Private m_mnuView As String
    Private m_mnuViewList As String
    Private m_mnuViewLoggers As String
    Private m_mnuViewRefresh As String
    Private m_mnuViewStatusBar As String
    Private m_mnuViewToolbar As String
    Private m_mnuWindow As String
    Private m_mnuWindowArrange As String
    Private m_mnuWindowCascade As String
    Private m_mnuWindowTileH As String
    Private m_mnuWindowTileV As String

    ''' <summary>
    ''' Fourteen m_tsb fields. Several share a word with a menu field, such as m_tsbOpen and
    ''' m_mnuFileOpen, yet they are separate strings and can be set to different text.
    ''' </summary>
    Private m_tsbDiscover As String
    Private m_tsbStatus As String
    Private m_tsbSetup As String
    Private m_tsbDownload As String
    Private m_tsbOpen As String
    Private m_tsbSave As String
    Private m_tsbPrint As String
    Private m_tsbCut As String
    Private m_tsbCopy As String
    Private m_tsbPaste As String
    Private m_tsbExcel As String
    Private m_tsbWord As String
    Private m_tsbEMail As String
    Private m_tsbHelp As String

    ''' <summary>
    ''' m_discoverLoggerToolStripMenuItem and m_discoverLoggersToolStripMenuItem differ by one
    ''' letter and are two fields. The ten cmnu fields after them fall under ListSurveys (two),
    ''' TreeLogger (four), FTPServer (three) and FTPNewServer (one).
    ''' </summary>
    Private m_discoverLoggerToolStripMenuItem As String
    Private m_discoverLoggersToolStripMenuItem As String
    Private m_cmnuListSurveysOpen As String
    Private m_cmnuListSurveysDelete As String
    Private m_cmnuTreeLoggerStatus As String
    Private m_cmnuTreeLoggerSetUp As String
    Private m_cmnuTreeLoggerDownload As String
    Private m_cmnuTreeLoggerReadings As String
    Private m_cmnuFTPServerEdit As String
    Private m_cmnuFTPServerDelete As String
    Private m_cmnuFTPServerDownload As String
    Private m_cmnuFTPNewServer As String

    ''' <summary>
    ''' m_errorMsg is a single unnumbered field. It is separate from the numbered m_msg run and from
    ''' the per-group error fields such as m_surveyCommonErrorMsg1 and m_surveyViewErrorMsg1.
    ''' </summary>
    Private m_errorMsg As String

    ''' <summary>
    ''' Thirty-two fields, m_msg1 to m_msg33, with no m_msg4. Anything that builds a field name from
    ''' a number finds no field for 4; for example, looking up "m_msg" &amp; 4 by reflection returns
    ''' Nothing.
    ''' </summary>
    Private m_msg1 As String
    Private m_msg2 As String
    Private m_msg3 As String
    Private m_msg5 As String
    Private m_msg6 As String
    Private m_msg7 As String
    Private m_msg8 As String
    Private m_msg9 As String
    Private m_msg10 As String
    Private m_msg11 As String
    Private m_msg12 As String
    Private m_msg13 As String
    Private m_msg14 As String
    Private m_msg15 As String
    Private m_msg16 As String
    Private m_msg17 As String
    Private m_msg18 As String
    Private m_msg19 As String
    Private m_msg20 As String
    Private m_msg21 As String
    Private m_msg22 As String
    Private m_msg23 As String
    Private m_msg24 As String
    Private m_msg25 As String
    Private m_msg26 As String
    Private m_msg27 As String
    Private m_msg28 As String
    Private m_msg29 As String
    Private m_msg30 As String
    Private m_msg31 As String
    Private m_msg32 As String
    Private m_msg33 As String

    ''' <summary>
    ''' m_msgFTP1 to m_msgFTP12, twelve fields with no gap.
    ''' </summary>
    Private m_msgFTP1 As String
    Private m_msgFTP2 As String
    Private m_msgFTP3 As String
    Private m_msgFTP4 As String
    Private m_msgFTP5 As String
    Private m_msgFTP6 As String
    Private m_msgFTP7 As String
    Private m_msgFTP8 As String
    Private m_msgFTP9 As String
    Private m_msgFTP10 As String
    Private m_msgFTP11 As String
    Private m_msgFTP12 As String

    'ipbuttonsform
    Private m_btFormTitle As String
    ''' <summary>
    ''' The bt fields, starting at m_btFormTitle, and the comPort fields below share their suffixes,
    ''' except that m_btLabelDiscoverFoundConnecting has no comPort counterpart.
    ''' </summary>
    Private m_btLabel1 As String
    Private m_btCancelButton As String
    Private m_btDownloadButton As String
    Private m_btStatusButton As String
    Private m_btSetupButton As String
    Private m_btLabelDiscoverSearch As String
    Private m_btLabelDiscoverFound As String
    Private m_btLabelDiscoverFoundConnecting As String

    'comportbuttonsform
    Private m_comPortFormTitle As String
    ''' <summary>
    ''' Editing a comPort string does not change its bt twin; the two sets are stored apart even
    ''' where their text may match.
    ''' </summary>
    Private m_comPortLabel1 As String
    Private m_comPortCancelButton As String
    Private m_comPortDownloadButton As String
    Private m_comPortStatusButton As String
    Private m_comPortSetupButton As String
    Private m_comPortLabelDiscoverSearch As String
    Private m_comPortLabelDiscoverFound As String

    'DownloadDataForm

    Private m_downloadBtnCancel As String
    ''' <summary>
    ''' Sixteen download fields, counting m_downloadBtnCancel. The six m_downloadCboLoadType fields
    ''' are declared as Office, Factory, Refrigeration, Domestic, Heating and Lighting, which is not
    ''' alphabetical order.
    ''' </summary>
    Private m_downloadBtnBack As String
    Private m_downloadBtnNext As String
    Private m_downloadBtnFinish As String
    Private m_downloadLabelLocation As String
    Private m_downloadLabelNotes As String
    Private m_downloadTxtLocation As String
    Private m_downloadTxtNotes As String
    Private m_downloadTxtVoltage As String
    Private m_downloadCboLoadTypeOffice As String
    Private m_downloadCboLoadTypeFactory As String
    Private m_downloadCboLoadTypeRefrigeration As String
    Private m_downloadCboLoadTypeDomestic As String
    Private m_downloadCboLoadTypeHeating As String
    Private m_downloadCboLoadTypeLighting As String
    Private m_downloadNoneAvailable As String

    ''' <summary>
    ''' Step descriptions exist only for steps 1, 3, 5, 6, 8 and 9, and step notes only for steps 1,
    ''' 5, 6 and 8. Any other step number has no field here.
    ''' </summary>
    Private m_downloadStepDescrip1 As String
    Private m_downloadStepNote1 As String
    Private m_downloadStepDescrip3 As String
    Private m_downloadStepDescrip5 As String
    Private m_downloadStepNote5 As String
    Private m_downloadStepDescrip6 As String
    Private m_downloadStepNote6 As String
    Private m_downloadStepDescrip8 As String
    Private m_downloadStepNote8 As String
    Private m_downloadStepDescrip9 As String

    ''' <summary>
    ''' Help text fields exist for case 1 and cases 3 to 7, with none for case 2. Case 1 has three
    ''' texts, case 3 has two, case 4 has four, cases 5 and 6 have three each, and case 7 has two:
    ''' seventeen fields in all.
    ''' </summary>
    Private m_downloadHelpCase1Text1 As String
    Private m_downloadHelpCase1Text2 As String
    Private m_downloadHelpCase1Text3 As String
    Private m_downloadHelpCase3Text1 As String
    Private m_downloadHelpCase3Text2 As String
    Private m_downloadHelpCase4Text1 As String
    Private m_downloadHelpCase4Text2 As String
    Private m_downloadHelpCase4Text3 As String
    Private m_downloadHelpCase4Text4 As String
    Private m_downloadHelpCase5Text1 As String
    Private m_downloadHelpCase5Text2 As String
    Private m_downloadHelpCase5Text3 As String
    Private m_downloadHelpCase6Text1 As String
    Private m_downloadHelpCase6Text2 As String
    Private m_downloadHelpCase6Text3 As String
    Private m_downloadHelpCase7Text1 As String
    Private m_downloadHelpCase7Text2 As String

    'dataformat
    Private m_dfTitle As String

    ''' <summary>
    ''' The df group numbers its step labels 1 and 3 to 8, with no m_dfStepLabel2. Only steps 4 and
    ''' 7 have a description and note. Its plain labels are declared in the order 5, 3, 1, and its
    ''' only numbered messages are m_dfMsg1 and m_dfMsg2.
    ''' </summary>
    Private m_dfChkBoxView As String
    Private m_dfLblDescription As String
    Private m_dfLblStep As String
    Private m_dfLblNotes As String
    Private m_dfOptExternalCT As String
    Private m_dfOptBuiltInCT As String
    Private m_dfLblSecondaryAmps As String
    Private m_dfLblPrimaryAmps As String
    Private m_dfLblSecondaryCT As String
    Private m_dfLblPrimaryCT As String
    Private m_dfOptThreePhase As String
    Private m_dfOptSinglePhase As String
    Private m_dfLabel5 As String
    Private m_dfLabel3 As String
    Private m_dfLabel1 As String
    Private m_dfStepLabel1 As String
    Private m_dfStepLabel3 As String
    Private m_dfStepLabel4 As String
    Private m_dfStepDescrip4 As String
    Private m_dfStepNote4 As String
    Private m_dfStepLabel5 As String
    Private m_dfStepLabel6 As String
    Private m_dfStepLabel7 As String
    Private m_dfStepDescrip7 As String
    Private m_dfStepNote7 As String
    Private m_dfStepLabel8 As String
    Private m_dfMsg1 As String
    Private m_dfMsg2 As String

    'Download Single Phase Max form
    Private m_dspMaxChkBoxView As String
    ''' <summary>
    ''' The dspMax group declares m_dspMaxLblPF3 to PF1 and m_dspMaxLblI3 to I1 in descending order;
    ''' the digits, not the order, identify the fields. m_dspMaxChkAutoVoltagePhase has a separately
    ''' stored twin in the readings group.
    ''' </summary>
    Private m_dspMaxLblDescription As String
    Private m_dspMaxLblStep As String
    Private m_dspMaxLblNotes As String
    Private m_dspMaxLabel1 As String
    Private m_dspMaxLabel10 As String
    Private m_dspMaxGroupBox2 As String
    Private m_dspMaxLblPF3 As String
    Private m_dspMaxLblPF2 As String
    Private m_dspMaxLblPF1 As String
    Private m_dspMaxLabel7 As String
    Private m_dspMaxLabel8 As String
    Private m_dspMaxLabel9 As String
    Private m_dspMaxLblI3 As String
    Private m_dspMaxLblI2 As String
    Private m_dspMaxLblI1 As String
    Private m_dspMaxGroupBox1 As String
    Private m_dspMaxLblVoltagePhase As String
    Private m_dspMaxChkAutoVoltagePhase As String
    Private m_dspMaxLabel5 As String
    Private m_dspMaxLabel3 As String
    Private m_dspMaxLabel6 As String
    Private m_dspMaxLabel11 As String
    Private m_dspMaxTitle As String

    ''' <summary>
    ''' m_dspMaxStep and m_dspMaxStepOf are separate from the numbered m_dspMaxStep1 to
    ''' m_dspMaxStep3, and only step 4 has a description and note. Unlike the df and dssp groups,
    ''' this group's numbered step names contain no Label.
    ''' </summary>
    Private m_dspMaxStep As String
    Private m_dspMaxStepOf As String
    Private m_dspMaxStep1 As String
    Private m_dspMaxStep2 As String
    Private m_dspMaxStep3 As String
    Private m_dspMaxStepDescrip4 As String
    Private m_dspMaxStepNote4 As String

    'download single phase survey format
    Private m_dsspChkBoxView As String
    ''' <summary>
    ''' Like df, the dssp group has step labels 1 and 3 onward with no m_dsspStepLabel2, here
    ''' running to 7. Only steps 4, 5 and 6 have descriptions.
    ''' </summary>
    Private m_dsspLblStep As String
    Private m_dsspLblNotes As String
    ''' <summary>
    ''' m_dsspLblC3Tariff to C1 are declared in descending order. Each of the three numbered blocks
    ''' that follow holds CO2Factor, MeterFactor, CalVal, UnitPerPulse and PulsePerUnit fields
    ''' ending in 1, 2 or 3, mixed with unnumbered labels such as m_dsspLabel7.
    ''' </summary>
    Private m_dsspLblC3Tariff As String
    Private m_dsspLblC2Tariff As String
    Private m_dsspLblC1Tariff As String
    Private m_dsspLabel13 As String
    Private m_dsspLblCO2Factor1 As String
    Private m_dsspLblMeterFactor1 As String
    Private m_dsspLblCalVal1 As String
    Private m_dsspLblUnitPerPulse1 As String
    Private m_dsspLblPulsePerUnit1 As String
    Private m_dsspLabel7 As String
    Private m_dsspLabel6 As String
    Private m_dsspLabel3 As String
    Private m_dsspLblCO2Factor2 As String
    Private m_dsspLblMeterFactor2 As String
    Private m_dsspLblCalVal2 As String
    Private m_dsspLblUnitPerPulse2 As String
    Private m_dsspLblPulsePerUnit2 As String
    Private m_dsspLabel12 As String
    Private m_dsspLabel14 As String
    Private m_dsspLabel1 As String
    Private m_dsspBtnCancel As String
    Private m_dsspLblCO2Factor3 As String
    Private m_dsspLblMeterFactor3 As String
    Private m_dsspLblCalVal3 As String
    Private m_dsspLblUnitPerPulse3 As String
    Private m_dsspLblPulsePerUnit3 As String
    Private m_dsspLabel16 As String
    Private m_dsspLabel17 As String
    Private m_dsspStepLabel1 As String
    Private m_dsspStepLabel3 As String
    Private m_dsspStepLabel4 As String
    Private m_dsspStepLabel5 As String
    Private m_dsspStepLabel6 As String
    Private m_dsspStepLabel7 As String
    Private m_dsspStepDescrip4 As String
    Private m_dsspStepDescrip5 As String
    Private m_dsspStepDescrip6 As String
    ''' <summary>
    ''' m_dsspOpenBrace, m_dsspCloseBrace and m_dsspNone repeat the words of m_openBrace,
    ''' m_closeBrace and m_None in the first run. They are separate fields, so the two sets can hold
    ''' different text.
    ''' </summary>
    Private m_dsspOpenBrace As String
    Private m_dsspCloseBrace As String
    Private m_dsspCalorific As String
    Private m_dsspCo2Factor As String
    ''' <summary>
    ''' m_dsspPulsePer and m_dsspPerPulse differ only in word order, and m_dsspPulseFactor and
    ''' m_dsspInversePulseFactor differ by one word. Each of the four is its own field.
    ''' </summary>
    Private m_dsspPulsePer As String
    Private m_dsspPerPulse As String
    Private m_dsspNone As String
    Private m_dsspPulseFactor As String
    Private m_dsspInversePulseFactor As String

    'datatransfermodemstatusform

    Private m_renlabexStatusCancel As String
    ''' <summary>
    ''' Visual Basic ignores case, so the lowercase renlabex prefix here and the uppercase RENLABEX
    ''' prefix elsewhere are one spelling to the compiler. A new field named m_RENLABEXStatusTitle
    ''' would clash with m_renlabexStatusTitle.
    ''' </summary>
    Private m_renlabexStatusSerial As String
    Private m_renlabexStatusTitle As String

    'FTP Downloads

    Private m_ftpDownloadBtnDownload As String
    ''' <summary>
    ''' Fifteen ftpDownload fields. NoFileSelected and MultiFileSelected form a single-and-multiple
    ''' pair, as do SingleDelete and MultipleDelete, and m_ftpDownloadAreYouSure stands apart from
    ''' both pairs.
    ''' </summary>
    Private m_ftpDownloadBtnCancel As String
    Private m_ftpDownloadText As String
    Private m_ftpDownloadCheckingserver As String
    Private m_ftpDownloadNoNewFiles As String
    Private m_ftpDownloadNoArchiveFiles As String
    Private m_ftpDownloadCommProblem As String
    Private m_ftpDownloadNoFileSelected As String
    Private m_ftpDownloadMultiFileSelected As String
    Private m_ftpDownloadFileNameError As String
    Private m_ftpDownloadFileDetailsError As String
    Private m_ftpDownloadFileText As String
    Private m_ftpDownloadSingleDelete As String
    Private m_ftpDownloadMultipleDelete As String
    Private m_ftpDownloadAreYouSure As String

    'FTP Server Details
    Private m_ftpServerBtnTest As String
    ''' <summary>
    ''' m_ftpServerLabel4 down to Label1 are declared in descending order. Because case is ignored,
    ''' m_FTPServerNumberOfDays shares the m_ftpServer prefix, so a field named
    ''' m_ftpServerNumberOfDays could not also be declared.
    ''' </summary>
    Private m_ftpServerLabel4 As String
    Private m_ftpServerLabel3 As String
    Private m_ftpServerLabel2 As String
    Private m_ftpServerLabel1 As String
    Private m_ftpServerBtnOK As String
    Private m_ftpServerBtnCancel As String
    Private m_ftpServerText As String
    Private m_ftpServerMsg1 As String
    Private m_ftpServerMsg2 As String
    Private m_ftpServerDeleteFiles As String
    Private m_ftpServerDaysText As String
    Private m_ftpServerSynchOnStart As String
    Private m_ftpServerSaveChanges As String
    Private m_ftpServerPleaseTest As String
    Private m_ftpServerDescriptionRequired As String
    Private m_FTPServerNumberOfDays As String

    'helpform

    Private m_helpLblTitle As String
    Private m_helpCmdCancel As String
    Private m_helpText As String

    ''' <summary>
    ''' m_NetworkListOK and m_NetworkListCancel sit apart from the many other OK and Cancel fields,
    ''' such as m_newSurveyFolderOK below. Each group's button text is a field of its own.
    ''' </summary>
    Private m_NetworkListOK As String
    Private m_NetworkListCancel As String
    Private m_NetworkListTitle As String

    'newsurveyfolder

    Private m_newSurveyFolderName As String
    Private m_newSurveyFolderPath As String

    Private m_newSurveyFolderOK As String
    Private m_newSurveyFolderCancel As String
    Private m_newSurveyFolderTitle As String

    'newsurveyfolder form drop down msgs
    Private m_newSurveyFolderSelectPath As String
    ''' <summary>
    ''' m_newSurveyFolderSelectPath and m_newSurveyFolderSetPath are distinct despite similar names,
    ''' as are m_newSurveyFolderNewFolder and m_newSurveyFolderEnterName. None of them shares
    ''' storage with m_newSurveyFolderPath.
    ''' </summary>
    Private m_newSurveyFolderNewFolder As String
    Private m_newSurveyFolderEnterName As String
    Private m_newSurveyFolderDuplicateName As String
    Private m_newSurveyFolderSetPath As String

    'Options
    Private m_optionsFormOK_Button As String
    ''' <summary>
    ''' The optionsForm group has six TabPage fields: Startup, Data, Chart, PhaseColours, Logging
    ''' and Language, each followed by fields for that page. The underscore in OK_Button and
    ''' Cancel_Button is part of these names and appears again in the saveTariff pair.
    ''' </summary>
    Private m_optionsFormCancel_Button As String
    Private m_optionsFormTabPageStartup As String
    Private m_optionsFormChkScan As String
    Private m_optionsFormTabPageData As String
    Private m_optionsFormLabel6 As String
    Private m_optionsFormLabel5 As String
    Private m_optionsFormLabel1 As String
    Private m_optionsFormTabPageChart As String
    Private m_optionsFormLabel4 As String
    Private m_optionsFormLabel2 As String
    Private m_optionsFormTabPagePhaseColours As String
    Private m_optionsFormTabPageLogging As String
    Private m_optionsFormChkCommsLog As String
    Private m_optionsFormChkStartLog As String
    Private m_optionsFormTabPageLanguage As String
    Private m_optionsFormLblLanguage As String
    Private m_optionsFormText As String

    ''' <summary>
    ''' The initial items are numbered 1 to 3 and the data items below 1 to 8, both with no gaps.
    ''' </summary>
    Private m_optionsFormCboInitialItem1 As String
    Private m_optionsFormCboInitialItem2 As String
    Private m_optionsFormCboInitialItem3 As String

    Private m_optionsFormCboDataItem1 As String
    Private m_optionsFormCboDataItem2 As String
    Private m_optionsFormCboDataItem3 As String
    Private m_optionsFormCboDataItem4 As String
    Private m_optionsFormCboDataItem5 As String
    Private m_optionsFormCboDataItem6 As String
    Private m_optionsFormCboDataItem7 As String
    Private m_optionsFormCboDataItem8 As String

    'readings form
    Private m_readingsGroupBox1 As String
    ''' <summary>
    ''' Twenty-three readings fields. The angle, power factor and current labels each run 3 down to
    ''' 1, and m_readingsChkAutoVoltagePhase is stored apart from m_dspMaxChkAutoVoltagePhase.
    ''' </summary>
    Private m_readingsChkAutoVoltagePhase As String
    Private m_readingsLabel2 As String
    Private m_readingsLblFrequency As String
    Private m_readingsLblVoltageAngle As String
    Private m_readingsLabel12 As String
    Private m_readingsLblVoltage As String
    Private m_readingsCmdOK As String
    Private m_readingsGroupBox2 As String
    Private m_readingsLabel5 As String
    Private m_readingsLblPF3 As String
    Private m_readingsLblPF2 As String
    Private m_readingsLblPF1 As String
    Private m_readingsLabel4 As String
    Private m_readingsLabel3 As String
    Private m_readingsLabel1 As String
    Private m_readingsLblAngle3 As String
    Private m_readingsLblAngle2 As String
    Private m_readingsLblAngle1 As String
    Private m_readingsLblI3 As String
    Private m_readingsLblI2 As String
    Private m_readingsLblI1 As String
    Private m_readingsText As String

    'singlephasereadings form
    Private m_readingsSppCmdOK As String
    ''' <summary>
    ''' The seven readingsSpp fields repeat names from the readings group under their own prefix:
    ''' CmdOK, GroupBox1, Label1 to Label3 and Text. The group adds m_readingsSppMsg1, its only
    ''' message.
    ''' </summary>
    Private m_readingsSppGroupBox1 As String
    Private m_readingsSppLabel1 As String
    Private m_readingsSppLabel2 As String
    Private m_readingsSppLabel3 As String
    Private m_readingsSppText As String
    Private m_readingsSppMsg1 As String

    ''' <summary>
    ''' m_saveTariffOK_Button and m_saveTariffCancel_Button keep the underscore spelling used by the
    ''' optionsForm buttons. They are still separate fields from those buttons.
    ''' </summary>
    Private m_saveTariffOK_Button As String
    Private m_saveTariffCancel_Button As String
    Private m_saveTariffLabel1 As String

    Private m_saveTariffText As String

    ''' <summary>
    ''' setUpDTM and setUpRENLABEX fields are interleaved. The four DTM button fields come first,
    ''' then the RENLABEX labels, tabs, group boxes and messages, and the DTM combo box fields
    ''' follow after them.
    ''' </summary>
    Private m_setUpDTMbtnAddFTP As String
    Private m_setUpDTMbtnNetworks As String
    Private m_setUpDTMbtnSet As String
    Private m_setUpDTMcmdCancel As String
    Private m_setUpRENLABEXLabel1 As String
    Private m_setUpRENLABEXLabel2 As String
    Private m_setUpRENLABEXLabel4 As String
    Private m_setUpRENLABEXLabel5 As String
    Private m_setUpRENLABEXLabel6 As String
    Private m_setUpRENLABEXLabel7 As String
    Private m_setUpRENLABEXLabel8 As String

    ''' <summary>
    ''' m_setUpRENLABEXLabel runs 1, 2 and then 4 to 16. There is no m_setUpRENLABEXLabel3.
    ''' </summary>
    Private m_setUpRENLABEXLabel9 As String
    Private m_setUpRENLABEXLabel10 As String
    Private m_setUpRENLABEXLabel11 As String
    Private m_setUpRENLABEXLabel12 As String
    Private m_setUpRENLABEXLabel13 As String
    Private m_setUpRENLABEXLabel14 As String
    Private m_setUpRENLABEXLabel15 As String
    Private m_setUpRENLABEXLabel16 As String

    ''' <summary>
    ''' Two tab fields, Data and Network, then six group box fields numbered 1 to 6 with no gap, and
    ''' the title.
    ''' </summary>
    Private m_setUpRENLABEXTabData As String
    Private m_setUpRENLABEXTabNetwork As String

    Private m_setUpRENLABEXGroupBox1 As String
    Private m_setUpRENLABEXGroupBox2 As String

    Private m_setUpRENLABEXGroupBox3 As String
    Private m_setUpRENLABEXGroupBox4 As String
    Private m_setUpRENLABEXGroupBox5 As String
    Private m_setUpRENLABEXGroupBox6 As String
    Private m_setUpRENLABEXTitle As String
    ''' <summary>
    ''' m_setUpRENLABEXMsg runs 1, 2 and then 4 to 15. There is no m_setUpRENLABEXMsg3.
    ''' </summary>
    Private m_setUpRENLABEXMsg1 As String
    Private m_setUpRENLABEXMsg2 As String
    Private m_setUpRENLABEXMsg4 As String
    Private m_setUpRENLABEXMsg5 As String
    Private m_setUpRENLABEXMsg6 As String
    Private m_setUpRENLABEXMsg7 As String
    Private m_setUpRENLABEXMsg8 As String
    Private m_setUpRENLABEXMsg9 As String
    Private m_setUpRENLABEXMsg10 As String
    Private m_setUpRENLABEXMsg11 As String
    Private m_setUpRENLABEXMsg12 As String
    Private m_setUpRENLABEXMsg13 As String
    Private m_setUpRENLABEXMsg14 As String
    Private m_setUpRENLABEXMsg15 As String

    ''' <summary>
    ''' m_setUpDTMcboSelect is followed by twelve m_setUpDTMcboCollection fields, numbered 1 to 12
    ''' with no gap.
    ''' </summary>
    Private m_setUpDTMcboSelect As String
    Private m_setUpDTMcboCollection1 As String
    Private m_setUpDTMcboCollection2 As String
    Private m_setUpDTMcboCollection3 As String
    Private m_setUpDTMcboCollection4 As String
    Private m_setUpDTMcboCollection5 As String
    Private m_setUpDTMcboCollection6 As String
    Private m_setUpDTMcboCollection7 As String
    Private m_setUpDTMcboCollection8 As String
    Private m_setUpDTMcboCollection9 As String
    Private m_setUpDTMcboCollection10 As String
    Private m_setUpDTMcboCollection11 As String
    Private m_setUpDTMcboCollection12 As String

    'setup survey form
    Private m_setupSurveyCmdCancel As String
    ''' <summary>
    ''' setupSurvey and setUpDTM differ only in the case of the U. Because case is ignored,
    ''' m_setupSurvey and m_setUpSurvey would be one name, and a field named m_setupDTMcboSelect
    ''' could not exist alongside m_setUpDTMcboSelect.
    ''' </summary>
    Private m_setupSurveyBtnSet As String
    Private m_setupSurveyBtnTime As String

    ''' <summary>
    ''' The setupSurvey labels are numbered 1, 2, 4, 6, 7, 8, 9 and 11, with no 3, 5 or 10. Label4
    ''' is declared last, after the time labels, out of numeric order.
    ''' </summary>
    Private m_setupSurveyLabel1 As String
    Private m_setupSurveyLabel2 As String
    Private m_setupSurveyLblTimeNow As String
    Private m_setupSurveyLabel7 As String
    Private m_setupSurveyLabel6 As String
    Private m_setupSurveyLabel8 As String
    Private m_setupSurveyLabel9 As String
    Private m_setupSurveyLblLoggerTime As String
    Private m_setupSurveyLabel11 As String
    Private m_setupSurveyText As String

    Private m_setupSurveyLabel4 As String
    Private m_setupSurveyChkWrap As String
    Private m_setupSurveyChkUseRENLABEX As String

    ''' <summary>
    ''' Five group box fields numbered 1 to 5, then m_setupSurveyMsg1 to m_setupSurveyMsg15 with no
    ''' m_setupSurveyMsg11, making fourteen message fields.
    ''' </summary>
    Private m_setupSurveyGroupBox1 As String
    Private m_setupSurveyGroupBox2 As String
    Private m_setupSurveyGroupBox3 As String
    Private m_setupSurveyGroupBox4 As String
    Private m_setupSurveyGroupBox5 As String
    Private m_setupSurveyMsg1 As String
    Private m_setupSurveyMsg2 As String
    Private m_setupSurveyMsg3 As String
    Private m_setupSurveyMsg4 As String
    Private m_setupSurveyMsg5 As String
    Private m_setupSurveyMsg6 As String
    Private m_setupSurveyMsg7 As String
    Private m_setupSurveyMsg8 As String
    Private m_setupSurveyMsg9 As String
    Private m_setupSurveyMsg10 As String
    Private m_setupSurveyMsg12 As String
    Private m_setupSurveyMsg13 As String
    Private m_setupSurveyMsg14 As String
    Private m_setupSurveyMsg15 As String

    ''' <summary>
    ''' m_setupSurveyInfo1 to m_setupSurveyInfo7 run with no gap.
    ''' </summary>
    Private m_setupSurveyInfo1 As String
    Private m_setupSurveyInfo2 As String
    Private m_setupSurveyInfo3 As String
    Private m_setupSurveyInfo4 As String
    Private m_setupSurveyInfo5 As String
    Private m_setupSurveyInfo6 As String
    Private m_setupSurveyInfo7 As String

    ''' <summary>
    ''' The setupSurveySpp group repeats many setupSurvey suffixes under its own prefix. Its ten
    ''' radio buttons are declared 10 down to 1, its six group boxes in the order 2, 1, 6, 4, 3, 5,
    ''' and its labels as 4, 2, 6, 8, 9, 11, 7. All six group boxes are present despite the shuffled
    ''' order.
    ''' </summary>
    Private m_setupSurveySppCmdCancel As String
    Private m_setupSurveySppBtnSet As String
    Private m_setupSurveySppGroupBox2 As String
    Private m_setupSurveySppGroupBox1 As String
    Private m_setupSurveySppLblSurveyEnd As String
    Private m_setupSurveySppGroupBox6 As String
    Private m_setupSurveySppLabel4 As String
    Private m_setupSurveySppLabel2 As String
    Private m_setupSurveySppChkWrap As String
    Private m_setupSurveySppRadioButton10 As String
    Private m_setupSurveySppRadioButton9 As String
    Private m_setupSurveySppRadioButton8 As String
    Private m_setupSurveySppRadioButton7 As String
    Private m_setupSurveySppRadioButton6 As String
    Private m_setupSurveySppRadioButton5 As String
    Private m_setupSurveySppRadioButton4 As String
    Private m_setupSurveySppRadioButton3 As String
    Private m_setupSurveySppRadioButton2 As String
    Private m_setupSurveySppRadioButton1 As String
    Private m_setupSurveySppGroupBox4 As String
    ''' <summary>
    ''' m_setupSurveySppLblMinutes, LblHours and LblDays are separate from the m_minutes, m_hours
    ''' and m_days fields in the first run.
    ''' </summary>
    Private m_setupSurveySppLblMinutes As String
    Private m_setupSurveySppLblHours As String
    Private m_setupSurveySppLblDays As String
    Private m_setupSurveySppLabel6 As String
    Private m_setupSurveySppLabel8 As String
    Private m_setupSurveySppLabel9 As String
    Private m_setupSurveySppGroupBox3 As String
    Private m_setupSurveySppBtnTime As String
    Private m_setupSurveySppLabel11 As String
    Private m_setupSurveySppLblLoggerTime As String
    Private m_setupSurveySppLabel7 As String
    Private m_setupSurveySppLblTimeNow As String
    Private m_setupSurveySppGroupBox5 As String
    Private m_setupSurveySppText As String

    ''' <summary>
    ''' m_setupSurveySppMsg1 to m_setupSurveySppMsg14 run with no gap, unlike the setupSurvey
    ''' messages, which skip 11.
    ''' </summary>
    Private m_setupSurveySppMsg1 As String
    Private m_setupSurveySppMsg2 As String
    Private m_setupSurveySppMsg3 As String
    Private m_setupSurveySppMsg4 As String
    Private m_setupSurveySppMsg5 As String
    Private m_setupSurveySppMsg6 As String
    Private m_setupSurveySppMsg7 As String
    Private m_setupSurveySppMsg8 As String
    Private m_setupSurveySppMsg9 As String
    Private m_setupSurveySppMsg10 As String
    Private m_setupSurveySppMsg11 As String
    Private m_setupSurveySppMsg12 As String
    Private m_setupSurveySppMsg13 As String
    Private m_setupSurveySppMsg14 As String

    'startupdialog
    Private m_startupChkDontAskAgain As String
    ''' <summary>
    ''' Six startup fields, counting m_startupChkDontAskAgain; m_startupOptYes and m_startupOptNo
    ''' form a yes-and-no pair.
    ''' </summary>
    Private m_startupBtnOK As String
    Private m_startupOptYes As String
    Private m_startupOptNo As String
    Private m_startupLabel1 As String
    Private m_startupText As String

    'status form
    Private m_statusCmdOK As String
    ''' <summary>
    ''' In the status group, m_statusLblName with m_statusLblNamePulse, and m_statusText with
    ''' m_statusTextPulse, come as plain-and-Pulse pairs, each a separate field.
    ''' </summary>
    Private m_statusLblVoltage As String
    Private m_statusCmdSetName As String
    Private m_statusLblName As String
    Private m_statusLblNamePulse As String
    Private m_statusLblStartTime As String
    Private m_statusLblInterval As String
    Private m_statusLblRecords As String
    Private m_statusLblFreeMemory As String
    Private m_statusLblSerial As String
    Private m_statusLblStatus As String
    Private m_statusText As String
    Private m_statusTextPulse As String

    ''' <summary>
    ''' m_statusMsg1 to m_statusMsg9, nine fields with no gap.
    ''' </summary>
    Private m_statusMsg1 As String
    Private m_statusMsg2 As String
    Private m_statusMsg3 As String
    Private m_statusMsg4 As String
    Private m_statusMsg5 As String
    Private m_statusMsg6 As String
    Private m_statusMsg7 As String
    Private m_statusMsg8 As String
    Private m_statusMsg9 As String

    'single phase max status form
    Private m_statusSPMaxCmdOK As String
    ''' <summary>
    ''' The statusSPMax group repeats several status suffixes under its own prefix, such as
    ''' LblVoltage, LblStartTime and LblInterval. It adds serial ID, description, firmware version,
    ''' firmware date and calibration date labels.
    ''' </summary>
    Private m_statusSPMaxLblVoltage As String
    Private m_statusSPMaxLblSerialID As String
    Private m_statusSPMaxLblStartTime As String
    Private m_statusSPMaxLblInterval As String
    Private m_statusSPMaxLblRecords As String
    Private m_statusSPMaxLblFreeMemory As String
    Private m_statusSPMaxLblSerial As String
    Private m_statusSPMaxLblStatus As String
    Private m_statusSPMaxLblDescription As String
    Private m_statusSPMaxLblFirmwareVersion As String
    Private m_statusSPMaxLblFirmwareDate As String
    Private m_statusSPMaxLblCalibrationDate As String
    Private m_statusSPMaxText As String

    ''' <summary>
    ''' m_statusSPMaxMsg1 to m_statusSPMaxMsg12 run with no gap.
    ''' </summary>
    Private m_statusSPMaxMsg1 As String
    Private m_statusSPMaxMsg2 As String
    Private m_statusSPMaxMsg3 As String
    Private m_statusSPMaxMsg4 As String
    Private m_statusSPMaxMsg5 As String
    Private m_statusSPMaxMsg6 As String
    Private m_statusSPMaxMsg7 As String
    Private m_statusSPMaxMsg8 As String
    Private m_statusSPMaxMsg9 As String
    Private m_statusSPMaxMsg10 As String
    Private m_statusSPMaxMsg11 As String
    Private m_statusSPMaxMsg12 As String

    ''' <summary>
    ''' Several of the m_StatusRENLABEX labels come in pairs, one ending in Caption and one without, such
    ''' as m_StatusRENLABEXLblLoggerTypeCaption and m_StatusRENLABEXLblLoggerType. Both members of each pair
    ''' are text fields held here.
    ''' </summary>
    Private m_StatusRENLABEXLblVoltage As String
    ''' <summary>
    ''' Not every pair follows the Caption pattern exactly: ModemStatusCaption pairs with
    ''' ModemStatusCode, and NextLoggingTimeCaption with NextLoggingTimeText. LblVoltage,
    ''' LblModemSignal, CmdOK, LblSignalWeak and LblSignalStrong have no partner.
    ''' </summary>
    Private m_StatusRENLABEXLblModemSignal As String
    Private m_StatusRENLABEXCmdOK As String
    Private m_StatusRENLABEXLblLoggerTypeCaption As String
    Private m_StatusRENLABEXLblLoggerType As String
    Private m_StatusRENLABEXLblLogStatus As String
    Private m_StatusRENLABEXLblLogStatusCaption As String
    Private m_StatusRENLABEXLblSerialNumberCaption As String
    Private m_StatusRENLABEXLblSerialNumber As String
    Private m_StatusRENLABEXLblModemStatusCaption As String
    Private m_StatusRENLABEXLblModemStatusCode As String
    Private m_StatusRENLABEXLblConnectedLogger As String
    Private m_StatusRENLABEXLblConnectedLoggerCaption As String
    Private m_StatusRENLABEXLblNextLoggingTimeText As String
    Private m_StatusRENLABEXLblNextLoggingTimeCaption As String
    Private m_StatusRENLABEXLblSignalWeak As String
    Private m_StatusRENLABEXLblSignalStrong As String

    'survey common strings
    Private m_surveyCommonPowerFactor As String
    ''' <summary>
    ''' The seven surveyCommon quantity fields, PowerFactor to CO2, are stored apart from m_Power,
    ''' m_Voltage and m_CO2 in the first run and from the Data column fields below.
    ''' m_surveyCommonKVA has a separate twin, m_surveyCommonCboGraphTraceKVA.
    ''' </summary>
    Private m_surveyCommonVoltage As String
    Private m_surveyCommonEnergy As String
    Private m_surveyCommonPower As String
    Private m_surveyCommonCost As String
    Private m_surveyCommonKVA As String
    Private m_surveyCommonCO2 As String

    ''' <summary>
    ''' Five graph trace fields list a single current, while the four alarm selection fields number
    ''' the currents 1 to 3 and add Co2.
    ''' </summary>
    Private m_surveyCommonCboGraphTraceCurrent As String
    Private m_surveyCommonCboGraphTraceVoltage As String
    Private m_surveyCommonCboGraphTracePower As String
    Private m_surveyCommonCboGraphTraceCo2 As String
    Private m_surveyCommonCboGraphTraceKVA As String

    Private m_surveyCommonCboAlarmSelCurrent1 As String
    Private m_surveyCommonCboAlarmSelCurrent2 As String
    Private m_surveyCommonCboAlarmSelCurrent3 As String
    Private m_surveyCommonCboAlarmSelCo2 As String

    ''' <summary>
    ''' Report and print title fields. m_surveyCommonCostsPrintTariff sits beside
    ''' m_surveyCommonCostsPrintTitle as a second costs print field.
    ''' </summary>
    Private m_surveyCommonReportTitle As String
    Private m_surveyCommonSummaryPrintTitle As String
    Private m_surveyCommonStatsPrintTitle As String
    Private m_surveyCommonCostsPrintTitle As String
    Private m_surveyCommonCostsPrintTariff As String

    ''' <summary>
    ''' Nine summary heading fields, from m_surveyCommonSummaryTitle to
    ''' m_surveyCommonSummaryLoggerNumber. m_surveyCommonSummaryNotes, m_surveyCommonSummaryTTT,
    ''' m_surveyCommonSummaryPrintTitle and m_surveyCommonTabSummary are separate fields declared
    ''' elsewhere in this list.
    ''' </summary>
    Private m_surveyCommonSummaryTitle As String
    Private m_surveyCommonSummaryLocation As String
    Private m_surveyCommonSummaryCreatedBy As String
    Private m_surveyCommonSummaryFrom As String
    Private m_surveyCommonSummaryTo As String
    Private m_surveyCommonSummaryLogInterval As String
    Private m_surveyCommonSummaryLoggerType As String
    Private m_surveyCommonSummaryLoggerName As String
    Private m_surveyCommonSummaryLoggerNumber As String

    ''' <summary>
    ''' After the interval and data point fields, the statistics run lists mean, median, maximum
    ''' with its time, minimum with its time, mean-to-peak ratio, standard deviation and overall
    ''' value. m_surveyCommonInterval is distinct from m_surveyCommonSurveyInterval and
    ''' m_surveyCommonDisplayInterval.
    ''' </summary>
    Private m_surveyCommonSurveyInterval As String
    Private m_surveyCommonDisplayInterval As String
    Private m_surveyCommonIntervalAuto As String
    Private m_surveyCommonDuration As String
    Private m_surveyCommonInterval As String
    Private m_surveyCommonDataPoints As String
    Private m_surveyCommonItem As String
    Private m_surveyCommonMeanValue As String
    Private m_surveyCommonMedianValue As String
    Private m_surveyCommonMaximumValue As String
    Private m_surveyCommonTimeOfMaximum As String
    Private m_surveyCommonMinimumValue As String
    Private m_surveyCommonTimeOfMinimum As String
    Private m_surveyCommonMeanToPeakRatio As String
    Private m_surveyCommonStandardDeviation As String
    Private m_surveyCommonOverallValue As String
    Private m_surveyCommonSummaryNotes As String

    Private m_surveyCommonSummaryTTT As String

    ''' <summary>
    ''' m_surveyCommonMsg1 to Msg6, the lone m_surveyCommonStatusMsg1, and m_surveyCommonErrorMsg1
    ''' to ErrorMsg5 further down are three independent numbered runs. There is no
    ''' m_surveyCommonStatusMsg2.
    ''' </summary>
    Private m_surveyCommonMsg1 As String
    Private m_surveyCommonMsg2 As String
    Private m_surveyCommonMsg3 As String
    Private m_surveyCommonMsg4 As String
    Private m_surveyCommonMsg5 As String
    Private m_surveyCommonMsg6 As String

    Private m_surveyCommonStatusMsg1 As String

    ''' <summary>
    ''' Eleven data column fields, with the currents numbered 1 to 3. m_surveyCommonDatakVArh is
    ''' written with a lowercase k and v, and any other casing of that name refers to the same
    ''' field.
    ''' </summary>
    Private m_surveyCommonDataDateTime As String
    Private m_surveyCommonDataCurrent1 As String
    Private m_surveyCommonDataCurrent2 As String
    Private m_surveyCommonDataCurrent3 As String
    Private m_surveyCommonDataPF As String
    Private m_surveyCommonDataVoltage As String
    Private m_surveyCommonDataEnergy As String
    Private m_surveyCommonDataPower As String
    Private m_surveyCommonDataCost As String
    Private m_surveyCommonDataCo2 As String
    Private m_surveyCommonDatakVArh As String

    ''' <summary>
    ''' Six tab fields, declared as Chart, Summary, Data, Statistics, Cost and Alarm.
    ''' </summary>
    Private m_surveyCommonTabChart As String
    Private m_surveyCommonTabSummary As String
    Private m_surveyCommonTabData As String
    Private m_surveyCommonTabStatistics As String
    Private m_surveyCommonTabCost As String
    Private m_surveyCommonTabAlarm As String

    ''' <summary>
    ''' These two start with a capital S, but because case is ignored they belong to the same
    ''' m_surveyCommon prefix as their neighbours. A field named m_surveyCommonLowAlarm would clash
    ''' with m_SurveyCommonLowAlarm.
    ''' </summary>
    Private m_SurveyCommonLowAlarm As String
    Private m_SurveyCommonHighAlarm As String

    ''' <summary>
    ''' Ten cost fields. Between Description, From and To at the start and m_surveyCommonCostTotal
    ''' at the end, each column name is paired with a unit field: CostRate with UnitCost, Energy
    ''' with UnitEnergy and Cost with UnitCurrency.
    ''' </summary>
    Private m_surveyCommonCostDescription As String
    Private m_surveyCommonCostFrom As String
    Private m_surveyCommonCostTo As String
    Private m_surveyCommonCostCostRate As String
    Private m_surveyCommonCostUnitCost As String
    Private m_surveyCommonCostEnergy As String
    Private m_surveyCommonCostUnitEnergy As String
    Private m_surveyCommonCostCost As String
    Private m_surveyCommonCostUnitCurrency As String
    Private m_surveyCommonCostTotal As String

    Private m_surveyCommonErrorMsg1 As String
    Private m_surveyCommonErrorMsg2 As String
    Private m_surveyCommonErrorMsg3 As String
    Private m_surveyCommonErrorMsg4 As String
    Private m_surveyCommonErrorMsg5 As String

    ''' <summary>
    ''' m_surveyCommonNewSurvey is a lone field after the error messages, separate from the
    ''' newSurveyFolder group.
    ''' </summary>
    Private m_surveyCommonNewSurvey As String

    'survey form
    Private m_plusSurveyZoominToolStripButtonTTT As String
    ''' <summary>
    ''' Fourteen plusSurvey toolbar fields. Compared with proSurveyView and surveyView, this group
    ''' adds m_plusSurveyPieChartToolStripButtonTTT, which appears nowhere else, and keeps its own
    ''' ThreeD tooltip field.
    ''' </summary>
    Private m_plusSurveyZoomOutToolStripButtonTTT As String
    Private m_plusSurveyCrossHairToolStripButtonTTT As String
    Private m_plusSurveyArrowToolStripButtonTTT As String
    Private m_plusSurveyOptionsToolStripButton As String
    Private m_plusSurveyOptionsToolStripButtonTTT As String
    Private m_plusSurveyAlarmsToolStripButtonTTT As String
    Private m_plusSurveyGridToolStripButton As String
    Private m_plusSurveyGridToolStripButtonTTT As String
    Private m_plusSurveyThreeDToolStripButtonTTT As String
    Private m_plusSurveyPieChartToolStripButtonTTT As String
    Private m_plusSurveyToolStripLabel1 As String
    Private m_plusSurveyToolStripLabel2 As String
    Private m_plusSurveyToolStripLabel3 As String

    ''' <summary>
    ''' Each axis has a button field and three channel check box fields declared C3 down to C1. Y2
    ''' is declared before Y1, which has no effect.
    ''' </summary>
    Private m_plusSurveyBtnY2 As String
    Private m_plusSurveyChkC3Y2 As String
    Private m_plusSurveyChkC2Y2 As String
    Private m_plusSurveyChkC1Y2 As String

    Private m_plusSurveyBtnY1 As String
    Private m_plusSurveyChkC3Y1 As String
    Private m_plusSurveyChkC2Y1 As String
    Private m_plusSurveyChkC1Y1 As String

    Private m_plusSurveyChart1 As String

    ''' <summary>
    ''' These fields repeat the proSurveyView column heading and alarm suffixes under the plusSurvey
    ''' prefix. The group then adds m_plusSurveyLabel3, five m_plusSurveyCboItem fields and eight
    ''' m_plusSurveyCboIntervalItem fields, all numbered with no gaps.
    ''' </summary>
    Private m_plusSurveyColumn1HT As String
    Private m_plusSurveyColumn2HT As String
    Private m_plusSurveyCountHT As String
    Private m_plusSurveyDateTimeHT As String
    Private m_plusSurveyCostHT As String
    Private m_plusSurveyEnergyHT As String
    Private m_plusSurveyPowerHT As String
    Private m_plusSurveyCurrentHT As String
    Private m_plusSurveyBtnRecalc As String
    Private m_plusSurveyLabel1 As String
    Private m_plusSurveyChkLowAlarm As String
    Private m_plusSurveyChkHighAlarm As String
    Private m_plusSurveyLabel2 As String
    Private m_plusSurveyLabel3 As String
    Private m_plusSurveyText As String
    Private m_plusSurveyCboItem1 As String
    Private m_plusSurveyCboItem2 As String
    Private m_plusSurveyCboItem3 As String
    Private m_plusSurveyCboItem4 As String
    Private m_plusSurveyCboItem5 As String
    Private m_plusSurveyCboIntervalItem1 As String
    Private m_plusSurveyCboIntervalItem2 As String
    Private m_plusSurveyCboIntervalItem3 As String
    Private m_plusSurveyCboIntervalItem4 As String
    Private m_plusSurveyCboIntervalItem5 As String
    Private m_plusSurveyCboIntervalItem6 As String
    Private m_plusSurveyCboIntervalItem7 As String
    Private m_plusSurveyCboIntervalItem8 As String

    ''' <summary>
    ''' Three channel fields, then m_plusSurveyPulse, m_plusSurveyCount and m_plusSurveyConsumption;
    ''' m_plusSurveyConsumption is separate from m_Consumption in the first run.
    ''' </summary>
    Private m_plusSurveyChannel1 As String
    Private m_plusSurveyChannel2 As String
    Private m_plusSurveyChannel3 As String
    Private m_plusSurveyPulse As String
    Private m_plusSurveyCount As String
    Private m_plusSurveyConsumption As String

    ''' <summary>
    ''' Fifteen fields from Simple to None. m_plusSurveyPulsPerUnit and m_plusSurveyUnitsPerPuls
    ''' spell Puls without a final e, while the dssp group uses Pulse, so a text search for one
    ''' spelling misses the other.
    ''' </summary>
    Private m_plusSurveySimple As String
    Private m_plusSurveyAdvanced As String
    Private m_plusSurveyView As String
    Private m_plusSurveyDescription As String
    Private m_plusSurveyUtility As String
    Private m_plusSurveyUnits As String
    Private m_plusSurveyPulsPerUnit As String
    Private m_plusSurveyUnitsPerPuls As String
    Private m_plusSurveyTariff As String
    Private m_plusSurveyCo2Factor As String
    Private m_plusSurveyCalorificValue As String
    Private m_plusSurveyMeterFactor As String
    Private m_plusSurveyStandardUnitFactor As String
    Private m_plusSurveyCalorificValueFactor As String
    Private m_plusSurveyNone As String

    ''' <summary>
    ''' m_plusSurveyLblInterval has a separately stored twin, m_proSurveyLblInterval.
    ''' </summary>
    Private m_plusSurveyLblInterval As String

    ''' <summary>
    ''' Three alarm combo boxes with four items each, twelve fields in all, numbered Alarm1 to
    ''' Alarm3 and Item1 to Item4 with no gaps.
    ''' </summary>
    Private m_plusSurveyCboAlarm1Item1 As String
    Private m_plusSurveyCboAlarm1Item2 As String
    Private m_plusSurveyCboAlarm1Item3 As String
    Private m_plusSurveyCboAlarm1Item4 As String
    Private m_plusSurveyCboAlarm2Item1 As String
    Private m_plusSurveyCboAlarm2Item2 As String
    Private m_plusSurveyCboAlarm2Item3 As String
    Private m_plusSurveyCboAlarm2Item4 As String
    Private m_plusSurveyCboAlarm3Item1 As String
    Private m_plusSurveyCboAlarm3Item2 As String
    Private m_plusSurveyCboAlarm3Item3 As String
    Private m_plusSurveyCboAlarm3Item4 As String

    ''' <summary>
    ''' m_plusSurveyCellValid1 to m_plusSurveyCellValid8 run with no gap.
    ''' </summary>
    Private m_plusSurveyCellValid1 As String
    Private m_plusSurveyCellValid2 As String
    Private m_plusSurveyCellValid3 As String
    Private m_plusSurveyCellValid4 As String
    Private m_plusSurveyCellValid5 As String
    Private m_plusSurveyCellValid6 As String
    Private m_plusSurveyCellValid7 As String
    Private m_plusSurveyCellValid8 As String

    'survey form
    Private m_surveyViewZoominToolStripButtonTTT As String
    ''' <summary>
    ''' Thirty-three surveyView fields. Besides every proSurveyView suffix, the group has
    ''' m_surveyViewCO2HT, both ThreePhase and SinglePhase, Supply, Voltage, PowerFactor,
    ''' PhaseImbalanceFactor and CTRatio. m_surveyViewErrorMsg1 is its only numbered message.
    ''' </summary>
    Private m_surveyViewZoomOutToolStripButtonTTT As String
    Private m_surveyViewCrossHairToolStripButtonTTT As String
    Private m_surveyViewArrowToolStripButtonTTT As String
    Private m_surveyViewOptionsToolStripButton As String
    Private m_surveyViewOptionsToolStripButtonTTT As String
    Private m_surveyViewAlarmsToolStripButtonTTT As String
    Private m_surveyViewGridToolStripButton As String
    Private m_surveyViewGridToolStripButtonTTT As String
    Private m_surveyViewLblCoords As String
    Private m_surveyViewColumn1HT As String
    Private m_surveyViewColumn2HT As String
    Private m_surveyViewCountHT As String
    Private m_surveyViewDateTimeHT As String
    Private m_surveyViewCostHT As String
    Private m_surveyViewEnergyHT As String
    Private m_surveyViewPowerHT As String
    Private m_surveyViewCurrentHT As String
    Private m_surveyViewCO2HT As String
    Private m_surveyViewBtnRecalc As String
    Private m_surveyViewLabel1 As String
    Private m_surveyViewChkLowAlarm As String
    Private m_surveyViewChkHighAlarm As String
    Private m_surveyViewLabel2 As String
    Private m_surveyViewText As String
    Private m_surveyViewThreePhase As String
    Private m_surveyViewSinglePhase As String
    Private m_surveyViewSupply As String
    Private m_surveyViewVoltage As String
    Private m_surveyViewPowerFactor As String
    Private m_surveyViewPhaseImbalanceFactor As String
    Private m_surveyViewCTRatio As String
    Private m_surveyViewErrorMsg1 As String

    'system information form

    Private m_sysInfoLabel1 As String
    ''' <summary>
    ''' The sysInfo labels run Label1 to Label3, then m_sysInfoLblWinName, m_sysInfoLblWinVersion
    ''' and m_sysInfoLblUAC, followed by two tab fields, m_sysInfoTabSystem and m_sysInfoTabPPP.
    ''' </summary>
    Private m_sysInfoLabel2 As String
    Private m_sysInfoLabel3 As String
    Private m_sysInfoLblWinName As String
    Private m_sysInfoLblWinVersion As String
    Private m_sysInfoLblUAC As String
    Private m_sysInfoTabSystem As String
    Private m_sysInfoTabPPP As String

    ''' <summary>
    ''' Six column header fields: Folder, Browse, Read, Write, Item and Path.
    ''' </summary>
    Private m_sysInfoHeaderFolder As String
    Private m_sysInfoHeaderBrowse As String
    Private m_sysInfoHeaderRead As String
    Private m_sysInfoHeaderWrite As String
    Private m_sysInfoHeaderItem As String
    Private m_sysInfoHeaderPath As String

    ''' <summary>
    ''' Four role fields (Admin, User, Guest and PowerUser), an Enabled and Disabled pair, and eight
    ''' folder or file fields ending with m_sysInfoUnitsFile.
    ''' </summary>
    Private m_sysInfoRoleAdmin As String
    Private m_sysInfoRoleUser As String
    Private m_sysInfoRoleGuest As String
    Private m_sysInfoRolePowerUser As String
    Private m_sysInfoEnabled As String
    Private m_sysInfoDisabled As String
    Private m_sysInfoDataFolder As String
    Private m_sysInfoSurveyFolder As String
    Private m_sysInfoCalibrationFile As String
    Private m_sysInfoCostFile As String
    Private m_sysInfoEmissionsFile As String
    Private m_sysInfoCVFile As String
    Private m_sysInfoFTPServers As String
    Private m_sysInfoUnitsFile As String

    Private m_sysInfoTitle As String

    ''' <summary>
    ''' Eleven m_folder fields. m_folderVirtualStore and m_folderRoamingVirtualStore are two
    ''' distinct fields, as are m_folderAppDataAll and m_folderAppDataCurrent.
    ''' </summary>
    Private m_folderApplication As String
    Private m_folderAppDataAll As String
    Private m_folderAppDataCurrent As String
    Private m_folderDesktop As String
    Private m_folderMyDocuments As String
    Private m_folderProgramFiles As String
    Private m_folderPrograms As String
    Private m_folderTemp As String
    Private m_folderSystem As String
    Private m_folderVirtualStore As String
    Private m_folderRoamingVirtualStore As String

    ''' <summary>
    ''' Seven surveyFolders button fields, followed by two group boxes, one label, six numbered
    ''' messages with no gap, and a title.
    ''' </summary>
    Private m_surveyFoldersBtnSave As String
    Private m_surveyFoldersBtnCancel As String
    Private m_surveyFoldersBtnRename As String
    Private m_surveyFoldersBtnDefault As String
    Private m_surveyFoldersBtnDelete As String
    Private m_surveyFoldersBtnAdd As String
    Private m_surveyFoldersBtnOpen As String

    Private m_surveyFoldersGroupBox1 As String
    Private m_surveyFoldersGroupBox2 As String
    Private m_surveyFoldersLabel1 As String

    Private m_surveyFoldersMsg1 As String
    Private m_surveyFoldersMsg2 As String
    Private m_surveyFoldersMsg3 As String
    Private m_surveyFoldersMsg4 As String
    Private m_surveyFoldersMsg5 As String
    Private m_surveyFoldersMsg6 As String

    Private m_surveyFoldersTitle As String

    ''' <summary>
    ''' Seven about fields. m_aboutText and m_aboutTextBoxDescription are distinct fields despite
    ''' sharing the Text start.
    ''' </summary>
    Private m_aboutOKButton As String
    Private m_aboutLabelCompanyName As String
    Private m_aboutLabelCopyright As String
    Private m_aboutLabelVersion As String
    Private m_aboutLabelProductName As String
    Private m_aboutText As String
    Private m_aboutTextBoxDescription As String

    'DefaultTariff
    Private m_tariffDefaultSingleRate As String
    ''' <summary>
    ''' Six tariff fields. m_tariffDefaultSingleRate and m_tariffDefaultDayAndNightRate carry the
    ''' word Default, m_tariffAllDayRate, m_tariffNightRate and m_tariffDayRate do not, and
    ''' m_tariffDefault stands alone. m_tariffNewTariffItem below is separate from all six.
    ''' </summary>
    Private m_tariffDefaultDayAndNightRate As String
    Private m_tariffAllDayRate As String
    Private m_tariffNightRate As String
    Private m_tariffDayRate As String
    Private m_tariffDefault As String

    'Tariff New Text
    Private m_tariffNewTariffItem As String

    'emails
    Private m_emailSubject As String
    ''' <summary>
    ''' The email body is held as two numbered fields, Text1 and Text2, next to m_emailSubject.
    ''' </summary>
    Private m_emailBodyText1 As String
    Private m_emailBodyText2 As String

    'excelfiles
    Private m_excelNoFileSpecified As String
    Private m_excelFileNotFound As String

    'modMain
    Private m_modMainDeviceName As String
    ''' <summary>
    ''' m_modMainDeviceName and m_modMainMsg1 use the modMain prefix, and m_modMainMsg1 is its only
    ''' numbered message. The two excel fields just above are likewise independent of each other.
    ''' </summary>
    Private m_modMainMsg1 As String

    ''' <summary>
    ''' Eight header and display name fields end the class. m_SamplesDisplayName,
    ''' m_MySurveysDisplayName and m_SurveysDisplayName are three separate fields. Because case is
    ''' ignored, m_SurveyFoldersHeader shares its prefix with the surveyFolders group while staying
    ''' a different field from m_surveyFoldersTitle.
    ''' </summary>
    Private m_CalorificValuesHeader As String
    Private m_CO2FactorsHeader As String
    Private m_SurveyFoldersHeader As String
    Private m_SamplesDisplayName As String
    Private m_MySurveysDisplayName As String
    Private m_SurveysDisplayName As String
    Private m_TariffsHeader As String
    Private m_UnitsHeader As String

#End Region

End Class
