Option Strict On
Option Explicit On
Imports GarviFen

Partial Public Class ApplicationStrings
    Inherits Language

    ''' <summary>
    ''' Every property below is a plain get and set over its own field. There is no default text and
    ''' no change notification, so an unassigned text reaches callers as Nothing.
    ''' </summary>
    Public Property SysInfoTabSystem() As String
        Get
            ' The getter returns the stored reference itself. .NET strings are immutable, so a
            ' caller cannot change the text held here through the value it gets back.
            Return m_sysInfoTabSystem
        End Get
        Set(ByVal value As String)
            ' The setter stores exactly what it is given, with no trimming and no check for empty
            ' text. Assigning "" or Nothing replaces the earlier text, and every later read
            ' returns that value.
            m_sysInfoTabSystem = value
        End Set
    End Property

    ''' <summary>
    ''' Reading this text has no side effect, so it may be read any number of times and in any order
    ''' relative to the other properties. Each read returns the last value assigned.
    ''' </summary>
    Public Property SysInfoTabPPP() As String
        Get
            Return m_sysInfoTabPPP
        End Get
        Set(ByVal value As String)
            ' Assigning a string reference is atomic in .NET. A reader running at the same time as
            ' this setter sees either the old text or the new one, never a mixture.
            m_sysInfoTabPPP = value
        End Set
    End Property

    ''' <summary>
    ''' The Folder, Browse, Read, Write, Item and Path header texts each have their own field.
    ''' Setting one never changes another, so each must be assigned separately to appear.
    ''' </summary>
    Public Property SysInfoHeaderFolder() As String
        Get
            Return m_sysInfoHeaderFolder
        End Get
        Set(ByVal value As String)
            m_sysInfoHeaderFolder = value
        End Set
    End Property

    Public Property SysInfoHeaderBrowse() As String
        Get
            Return m_sysInfoHeaderBrowse
        End Get
        Set(ByVal value As String)
            m_sysInfoHeaderBrowse = value
        End Set
    End Property

    Public Property SysInfoHeaderRead() As String
        Get
            Return m_sysInfoHeaderRead
        End Get
        Set(ByVal value As String)
            m_sysInfoHeaderRead = value
        End Set
    End Property

    ''' <summary>
    ''' The property type is String, so callers compiled with Option Strict On must pass a String. A
    ''' number, for example, must be converted with ToString before it can be assigned here.
    ''' </summary>
    Public Property SysInfoHeaderWrite() As String
        Get
            Return m_sysInfoHeaderWrite
        End Get
        Set(ByVal value As String)
            m_sysInfoHeaderWrite = value
        End Set
    End Property

    Public Property SysInfoHeaderItem() As String
        Get
            Return m_sysInfoHeaderItem
        End Get
        Set(ByVal value As String)
            m_sysInfoHeaderItem = value
        End Set
    End Property

    Public Property SysInfoHeaderPath() As String
        Get
            Return m_sysInfoHeaderPath
        End Get
        Set(ByVal value As String)
            m_sysInfoHeaderPath = value
        End Set
    End Property

    ''' <summary>
    ''' The Admin, User, Guest and PowerUser role texts are independent fields. No member here maps
    ''' a role value to one of them; the property a caller reads decides which text it gets.
    ''' </summary>
    Public Property SysInfoRoleAdmin() As String
        Get
            Return m_sysInfoRoleAdmin
        End Get
        Set(ByVal value As String)
            m_sysInfoRoleAdmin = value
        End Set
    End Property

    Public Property SysInfoRoleUser() As String
        Get
            Return m_sysInfoRoleUser
        End Get
        Set(ByVal value As String)
            m_sysInfoRoleUser = value
        End Set
    End Property

    Public Property SysInfoRoleGuest() As String
        Get
            Return m_sysInfoRoleGuest
        End Get
        Set(ByVal value As String)
            m_sysInfoRoleGuest = value
        End Set
    End Property

    Public Property SysInfoRolePowerUser() As String
        Get
            Return m_sysInfoRolePowerUser
        End Get
        Set(ByVal value As String)
            m_sysInfoRolePowerUser = value
        End Set
    End Property

    ''' <summary>
    ''' SysInfoEnabled and SysInfoDisabled have no link in code. Assigning one leaves the other as
    ''' it was, so if only one was set, a reader gets that text for one state and Nothing for the
    ''' other.
    ''' </summary>
    Public Property SysInfoEnabled() As String
        Get
            Return m_sysInfoEnabled
        End Get
        Set(ByVal value As String)
            m_sysInfoEnabled = value
        End Set
    End Property

    Public Property SysInfoDisabled() As String
        Get
            Return m_sysInfoDisabled
        End Get
        Set(ByVal value As String)
            m_sysInfoDisabled = value
        End Set
    End Property

    ''' <summary>
    ''' The title text is kept apart from the tab and header texts. Changing it affects only readers
    ''' of SysInfoTitle.
    ''' </summary>
    Public Property SysInfoTitle() As String
        Get
            Return m_sysInfoTitle
        End Get
        Set(ByVal value As String)
            m_sysInfoTitle = value
        End Set
    End Property


#Region " Folders "
    ''' <summary>
    ''' The SysInfo labels for data files sit in this region next to the Folder texts. They are
    ''' separate fields from the SysInfo texts above.
    ''' </summary>
    Public Property SysInfoDataFolder() As String
        Get
            Return m_sysInfoDataFolder
        End Get
        Set(ByVal value As String)
            m_sysInfoDataFolder = value
        End Set
    End Property

    Public Property SysInfoSurveyFolder() As String
        Get
            Return m_sysInfoSurveyFolder
        End Get
        Set(ByVal value As String)
            m_sysInfoSurveyFolder = value
        End Set
    End Property

    ''' <summary>
    ''' Only text is kept here. Nothing in this property reads, checks or opens a calibration file,
    ''' so the value need not match any real file name.
    ''' </summary>
    Public Property SysInfoCalibrationFile() As String
        Get
            Return m_sysInfoCalibrationFile
        End Get
        Set(ByVal value As String)
            m_sysInfoCalibrationFile = value
        End Set
    End Property

    Public Property SysInfoCostFile() As String
        Get
            Return m_sysInfoCostFile
        End Get
        Set(ByVal value As String)
            m_sysInfoCostFile = value
        End Set
    End Property

    Public Property SysInfoEmissionsFile() As String
        Get
            Return m_sysInfoEmissionsFile
        End Get
        Set(ByVal value As String)
            m_sysInfoEmissionsFile = value
        End Set
    End Property

    ''' <summary>
    ''' As with the other file labels, a later assignment simply overwrites an earlier one. The last
    ''' text set wins.
    ''' </summary>
    Public Property SysInfoCVFile() As String
        Get
            Return m_sysInfoCVFile
        End Get
        Set(ByVal value As String)
            m_sysInfoCVFile = value
        End Set
    End Property

    ''' <summary>
    ''' The FTPServers label is a plain string like the rest. No server list or connection is built
    ''' or checked from it here.
    ''' </summary>
    Public Property SysInfoFTPServers() As String
        Get
            Return m_sysInfoFTPServers
        End Get
        Set(ByVal value As String)
            m_sysInfoFTPServers = value
        End Set
    End Property

    Public Property SysInfoUnitsFile() As String
        Get
            Return m_sysInfoUnitsFile
        End Get
        Set(ByVal value As String)
            m_sysInfoUnitsFile = value
        End Set
    End Property


    ''' <summary>
    ''' Each Folder text is held as given. Nothing here resolves it against the machine's real
    ''' folders, so the text and any actual path are unrelated as far as this property goes.
    ''' </summary>
    Public Property FolderApplication() As String
        Get
            Return m_folderApplication
        End Get
        Set(ByVal value As String)
            m_folderApplication = value
        End Set
    End Property

    ''' <summary>
    ''' FolderAppDataAll and FolderAppDataCurrent are separate fields. Filling one does not supply
    ''' the other.
    ''' </summary>
    Public Property FolderAppDataAll() As String
        Get
            Return m_folderAppDataAll
        End Get
        Set(ByVal value As String)
            m_folderAppDataAll = value
        End Set
    End Property

    Public Property FolderAppDataCurrent() As String
        Get
            Return m_folderAppDataCurrent
        End Get
        Set(ByVal value As String)
            m_folderAppDataCurrent = value
        End Set
    End Property

    Public Property FolderDesktop() As String
        Get
            Return m_folderDesktop
        End Get
        Set(ByVal value As String)
            m_folderDesktop = value
        End Set
    End Property

    Public Property FolderMyDocuments() As String
        Get
            Return m_folderMyDocuments
        End Get
        Set(ByVal value As String)
            m_folderMyDocuments = value
        End Set
    End Property

    Public Property FolderProgramFiles() As String
        Get
            Return m_folderProgramFiles
        End Get
        Set(ByVal value As String)
            m_folderProgramFiles = value
        End Set
    End Property

    Public Property FolderPrograms() As String
        Get
            Return m_folderPrograms
        End Get
        Set(ByVal value As String)
            m_folderPrograms = value
        End Set
    End Property

    Public Property FolderTemp() As String
        Get
            Return m_folderTemp
        End Get
        Set(ByVal value As String)
            m_folderTemp = value
        End Set
    End Property

    Public Property FolderSystem() As String
        Get
            Return m_folderSystem
        End Get
        Set(ByVal value As String)
            m_folderSystem = value
        End Set
    End Property

    ''' <summary>
    ''' FolderVirtualStore and FolderRoamingVirtualStore are likewise two unrelated texts. Assigning
    ''' FolderVirtualStore leaves FolderRoamingVirtualStore at its previous value.
    ''' </summary>
    Public Property FolderVirtualStore() As String
        Get
            Return m_folderVirtualStore
        End Get
        Set(ByVal value As String)
            m_folderVirtualStore = value
        End Set
    End Property

    Public Property FolderRoamingVirtualStore() As String
        Get
            Return m_folderRoamingVirtualStore
        End Get
        Set(ByVal value As String)
            m_folderRoamingVirtualStore = value
        End Set
    End Property
#End Region

#Region " Survey Folders "
    ''' <summary>
    ''' The seven button texts for survey folders each have their own field. A button whose text was
    ''' never assigned reads back as Nothing while its neighbours show text.
    ''' </summary>
    Public Property SurveyFoldersBtnSave() As String
        Get
            Return m_surveyFoldersBtnSave
        End Get
        Set(ByVal value As String)
            m_surveyFoldersBtnSave = value
        End Set
    End Property

    Public Property SurveyFoldersBtnCancel() As String
        Get
            Return m_surveyFoldersBtnCancel
        End Get
        Set(ByVal value As String)
            m_surveyFoldersBtnCancel = value
        End Set
    End Property

    Public Property SurveyFoldersBtnRename() As String
        Get
            Return m_surveyFoldersBtnRename
        End Get
        Set(ByVal value As String)
            m_surveyFoldersBtnRename = value
        End Set
    End Property

    Public Property SurveyFoldersBtnDefault() As String
        Get
            Return m_surveyFoldersBtnDefault
        End Get
        Set(ByVal value As String)
            m_surveyFoldersBtnDefault = value
        End Set
    End Property

    Public Property SurveyFoldersBtnDelete() As String
        Get
            Return m_surveyFoldersBtnDelete
        End Get
        Set(ByVal value As String)
            m_surveyFoldersBtnDelete = value
        End Set
    End Property

    Public Property SurveyFoldersBtnAdd() As String
        Get
            Return m_surveyFoldersBtnAdd
        End Get
        Set(ByVal value As String)
            m_surveyFoldersBtnAdd = value
        End Set
    End Property

    Public Property SurveyFoldersBtnOpen() As String
        Get
            Return m_surveyFoldersBtnOpen
        End Get
        Set(ByVal value As String)
            m_surveyFoldersBtnOpen = value
        End Set
    End Property

    ''' <summary>
    ''' The GroupBox and Label texts are told apart only by the number in the property name. Nothing
    ''' here ties SurveyFoldersGroupBox1 to a particular control.
    ''' </summary>
    Public Property SurveyFoldersGroupBox1() As String
        Get
            Return m_surveyFoldersGroupBox1
        End Get
        Set(ByVal value As String)
            m_surveyFoldersGroupBox1 = value
        End Set
    End Property

    Public Property SurveyFoldersGroupBox2() As String
        Get
            Return m_surveyFoldersGroupBox2
        End Get
        Set(ByVal value As String)
            m_surveyFoldersGroupBox2 = value
        End Set
    End Property

    Public Property SurveyFoldersLabel1() As String
        Get
            Return m_surveyFoldersLabel1
        End Get
        Set(ByVal value As String)
            m_surveyFoldersLabel1 = value
        End Set
    End Property

    ''' <summary>
    ''' The six message texts are reached only by property name. Nothing here picks a message by
    ''' number, so the third message, for example, is available only through SurveyFoldersMsg3.
    ''' </summary>
    Public Property SurveyFoldersMsg1() As String
        Get
            Return m_surveyFoldersMsg1
        End Get
        Set(ByVal value As String)
            m_surveyFoldersMsg1 = value
        End Set
    End Property

    Public Property SurveyFoldersMsg2() As String
        Get
            Return m_surveyFoldersMsg2
        End Get
        Set(ByVal value As String)
            m_surveyFoldersMsg2 = value
        End Set
    End Property

    Public Property SurveyFoldersMsg3() As String
        Get
            Return m_surveyFoldersMsg3
        End Get
        Set(ByVal value As String)
            m_surveyFoldersMsg3 = value
        End Set
    End Property

    Public Property SurveyFoldersMsg4() As String
        Get
            Return m_surveyFoldersMsg4
        End Get
        Set(ByVal value As String)
            m_surveyFoldersMsg4 = value
        End Set
    End Property

    Public Property SurveyFoldersMsg5() As String
        Get
            Return m_surveyFoldersMsg5
        End Get
        Set(ByVal value As String)
            m_surveyFoldersMsg5 = value
        End Set
    End Property

    ''' <summary>
    ''' Message texts are stored verbatim. Whatever placeholders or line breaks the assigned text
    ''' contains pass through to readers untouched.
    ''' </summary>
    Public Property SurveyFoldersMsg6() As String
        Get
            Return m_surveyFoldersMsg6
        End Get
        Set(ByVal value As String)
            m_surveyFoldersMsg6 = value
        End Set
    End Property

    ''' <summary>
    ''' This title is separate from SysInfoTitle and from SurveyFoldersHeader further down. Each
    ''' must be assigned on its own.
    ''' </summary>
    Public Property SurveyFoldersTitle() As String
        Get
            Return m_surveyFoldersTitle
        End Get
        Set(ByVal value As String)
            m_surveyFoldersTitle = value
        End Set
    End Property
#End Region

#Region " About "
    ''' <summary>
    ''' The About texts follow the same stored-as-given rule. The OK button text is unrelated to the
    ''' survey folder button texts above.
    ''' </summary>
    Public Property AboutOKButton() As String
        Get
            Return m_aboutOKButton
        End Get
        Set(ByVal value As String)
            m_aboutOKButton = value
        End Set
    End Property

    Public Property AboutLabelCompanyName() As String
        Get
            Return m_aboutLabelCompanyName
        End Get
        Set(ByVal value As String)
            m_aboutLabelCompanyName = value
        End Set
    End Property

    Public Property AboutLabelCopyright() As String
        Get
            Return m_aboutLabelCopyright
        End Get
        Set(ByVal value As String)
            m_aboutLabelCopyright = value
        End Set
    End Property

    ''' <summary>
    ''' The version label is text only. No version number is read or inserted by this property.
    ''' </summary>
    Public Property AboutLabelVersion() As String
        Get
            Return m_aboutLabelVersion
        End Get
        Set(ByVal value As String)
            m_aboutLabelVersion = value
        End Set
    End Property

    Public Property AboutLabelProductName() As String
        Get
            Return m_aboutLabelProductName
        End Get
        Set(ByVal value As String)
            m_aboutLabelProductName = value
        End Set
    End Property

    ''' <summary>
    ''' AboutText and AboutTextBoxDescription are two fields. Setting the description does not
    ''' change AboutText, nor the reverse.
    ''' </summary>
    Public Property AboutText() As String
        Get
            Return m_aboutText
        End Get
        Set(ByVal value As String)
            m_aboutText = value
        End Set
    End Property

    Public Property AboutTextBoxDescription() As String
        Get
            Return m_aboutTextBoxDescription
        End Get
        Set(ByVal value As String)
            m_aboutTextBoxDescription = value
        End Set
    End Property
#End Region

#Region "Tariff mapping "
    ''' <summary>
    ''' The default tariff names and the rate names are kept apart. For example, assigning
    ''' TariffDefaultSingleRate leaves TariffDefault unchanged.
    ''' </summary>
    Public Property TariffDefaultSingleRate() As String
        Get
            Return m_tariffDefaultSingleRate
        End Get
        Set(ByVal value As String)
            m_tariffDefaultSingleRate = value
        End Set
    End Property

    Public Property TariffDefaultDayAndNightRate() As String
        Get
            Return m_tariffDefaultDayAndNightRate
        End Get
        Set(ByVal value As String)
            m_tariffDefaultDayAndNightRate = value
        End Set
    End Property

    Public Property TariffAllDayRate() As String
        Get
            Return m_tariffAllDayRate
        End Get
        Set(ByVal value As String)
            m_tariffAllDayRate = value
        End Set
    End Property

    Public Property TariffNightRate() As String
        Get
            Return m_tariffNightRate
        End Get
        Set(ByVal value As String)
            m_tariffNightRate = value
        End Set
    End Property

    ''' <summary>
    ''' The day, night and all-day rate texts are three separate strings. Nothing here derives one
    ''' from another or joins them into a combined label.
    ''' </summary>
    Public Property TariffDayRate() As String
        Get
            Return m_tariffDayRate
        End Get
        Set(ByVal value As String)
            m_tariffDayRate = value
        End Set
    End Property

    Public Property TariffDefault() As String
        Get
            Return m_tariffDefault
        End Get
        Set(ByVal value As String)
            m_tariffDefault = value
        End Set
    End Property

    ''' <summary>
    ''' The text for a new tariff item is returned exactly as assigned. No counter or suffix is
    ''' added by this property.
    ''' </summary>
    Public Property TariffNewTariffItem() As String
        Get
            Return m_tariffNewTariffItem
        End Get
        Set(ByVal value As String)
            m_tariffNewTariffItem = value
        End Set
    End Property
#End Region

#Region "Email"
    ''' <summary>
    ''' The subject and the two body parts are separate fields. Joining EmailBodyText1 and
    ''' EmailBodyText2 into one body is not done here, so a caller wanting both must read each.
    ''' </summary>
    Public Property EmailSubject() As String
        Get
            Return m_emailSubject
        End Get
        Set(ByVal value As String)
            m_emailSubject = value
        End Set
    End Property

    Public Property EmailBodyText1() As String
        Get
            Return m_emailBodyText1
        End Get
        Set(ByVal value As String)
            m_emailBodyText1 = value
        End Set
    End Property

    Public Property EmailBodyText2() As String
        Get
            Return m_emailBodyText2
        End Get
        Set(ByVal value As String)
            m_emailBodyText2 = value
        End Set
    End Property
#End Region

#Region "Excel"
    ''' <summary>
    ''' ExcelNoFileSpecified and ExcelFileNotFound are only message texts. Neither property checks
    ''' for a file itself.
    ''' </summary>
    Public Property ExcelNoFileSpecified() As String
        Get
            Return m_excelNoFileSpecified
        End Get
        Set(ByVal value As String)
            m_excelNoFileSpecified = value
        End Set
    End Property

    Public Property ExcelFileNotFound() As String
        Get
            Return m_excelFileNotFound
        End Get
        Set(ByVal value As String)
            m_excelFileNotFound = value
        End Set
    End Property
#End Region

#Region "modMain"
    ''' <summary>
    ''' The device name text is stored as given. Nothing here queries the machine for its name.
    ''' </summary>
    Public Property ModMainDeviceName() As String
        Get
            Return m_modMainDeviceName
        End Get
        Set(ByVal value As String)
            m_modMainDeviceName = value
        End Set
    End Property

    ''' <summary>
    ''' ModMainMsg1 is a single message field. Reading it has no effect on ModMainDeviceName.
    ''' </summary>
    Public Property ModMainMsg1() As String
        Get
            Return m_modMainMsg1
        End Get
        Set(ByVal value As String)
            m_modMainMsg1 = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' These header and display-name texts sit outside any region but follow the same plain
    ''' pattern.
    ''' </summary>
    Public Property CalorificValuesHeader() As String
        Get
            ' The fields in this group are written with a capital letter after m_. Visual Basic
            ' ignores case in names, so these are still distinct only by their spelling, not their
            ' casing.
            Return m_CalorificValuesHeader
        End Get
        Set(ByVal value As String)
            m_CalorificValuesHeader = value
        End Set
    End Property

    Public Property CO2FactorsHeader() As String
        Get
            Return m_CO2FactorsHeader
        End Get
        Set(ByVal value As String)
            m_CO2FactorsHeader = value
        End Set
    End Property

    Public Property SurveyFoldersHeader() As String
        Get
            Return m_SurveyFoldersHeader
        End Get
        Set(ByVal value As String)
            m_SurveyFoldersHeader = value
        End Set
    End Property

    ''' <summary>
    ''' The Samples, MySurveys and Surveys display names are three separate texts. For example,
    ''' setting SurveysDisplayName leaves MySurveysDisplayName as it was.
    ''' </summary>
    Public Property SamplesDisplayName() As String
        Get
            Return m_SamplesDisplayName
        End Get
        Set(ByVal value As String)
            m_SamplesDisplayName = value
        End Set
    End Property

    Public Property MySurveysDisplayName() As String
        Get
            Return m_MySurveysDisplayName
        End Get
        Set(ByVal value As String)
            m_MySurveysDisplayName = value
        End Set
    End Property

    Public Property SurveysDisplayName() As String
        Get
            Return m_SurveysDisplayName
        End Get
        Set(ByVal value As String)
            m_SurveysDisplayName = value
        End Set
    End Property

    ''' <summary>
    ''' The header texts for tariffs and units follow the same pattern. A header never assigned
    ''' reads back as Nothing, independently of the others.
    ''' </summary>
    Public Property TariffsHeader() As String
        Get
            Return m_TariffsHeader
        End Get
        Set(ByVal value As String)
            m_TariffsHeader = value
        End Set
    End Property

    Public Property UnitsHeader() As String
        Get
            Return m_UnitsHeader
        End Get
        Set(ByVal value As String)
            ' The setter replaces the units header outright, like every setter in this class. The
            ' earlier text is no longer held once a new value is assigned.
            m_UnitsHeader = value
        End Set
    End Property

End Class
