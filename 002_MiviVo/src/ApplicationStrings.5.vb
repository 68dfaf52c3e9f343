Imports GarviFen

Partial Public Class ApplicationStrings
    Inherits Language

    ''' <summary>
    ''' Every property in this class has the same shape: Get returns the backing field and Set
    ''' stores the incoming value unchanged. Nothing here trims, checks for Nothing or empty, or
    ''' falls back to another caption. Whatever a caller assigns, including Nothing or an empty
    ''' string, is exactly what the next read returns. New captions should keep this shape so
    ''' all entries behave alike.
    ''' </summary>
    Public Property DsspPerPulse() As String
        Get
            Return Me.m_dsspPerPulse
        End Get
        Set(ByVal value As String)
            ' Assigning replaces the caption on this ApplicationStrings instance only. Code
            ' sharing the same instance sees the new text on its next read. Text already
            ' copied into a control keeps the old string, because .NET strings are immutable
            ' and the control holds its own reference.
            Me.m_dsspPerPulse = value
        End Set
    End Property

    ''' <summary>
    ''' DsspNone has its own field, so its text does not depend on DsspPerPulse or the pulse factor
    ''' captions around it. Changing the wording of one Dssp caption leaves every other Dssp caption
    ''' as it was.
    ''' </summary>
    Public Property DsspNone() As String
        Get
            ' When the field holds Nothing, the getter returns Nothing unchanged. A caller that
            ' then reads Length or calls Trim on the result gets a NullReferenceException, so code
            ' that can meet an unset caption has to test for Nothing itself.
            Return Me.m_dsspNone
        End Get
        Set(ByVal value As String)
            ' Two assignments in a row keep only the second. For example, setting "A" and then "B"
            ' leaves "B", with no record of "A". The setter raises no event, so nothing is
            ' notified when the text changes.
            Me.m_dsspNone = value
        End Set
    End Property

    ''' <summary>
    ''' DsspPulseFactor and DsspInversePulseFactor are independent fields, so setting one leaves
    ''' the other as it was. A translation has to supply both.
    ''' </summary>
    Public Property DsspPulseFactor() As String
        Get
            Return Me.m_dsspPulseFactor
        End Get
        Set(ByVal value As String)
            Me.m_dsspPulseFactor = value
        End Set
    End Property

    ''' <summary>
    ''' Declaration order has no effect on behaviour, because callers reach each property by name.
    ''' DsspInversePulseFactor can be moved within the class without changing what it returns or
    ''' what its setter stores.
    ''' </summary>
    Public Property DsspInversePulseFactor() As String
        Get
            Return Me.m_dsspInversePulseFactor
        End Get
        Set(ByVal value As String)
            ' No lock is taken around the assignment. In .NET, writing a string reference is
            ' atomic, so a reader on another thread sees either the old caption or the new one,
            ' never a mix of the two.
            Me.m_dsspInversePulseFactor = value
        End Set
    End Property

    ''' <summary>
    ''' The three Renlabex status captions are stored separately and nothing here joins them into one
    ''' message, so each needs its own translation.
    ''' </summary>
    Public Property RenlabexStatusCancel() As String
        Get
            Return Me.m_renlabexStatusCancel
        End Get
        Set(ByVal value As String)
            Me.m_renlabexStatusCancel = value
        End Set
    End Property

    ''' <summary>
    ''' RenlabexStatusSerial is declared between the cancel and title captions, but its position
    ''' means nothing. The getter and setter both reach only m_renlabexStatusSerial.
    ''' </summary>
    Public Property RenlabexStatusSerial() As String
        Get
            Return Me.m_renlabexStatusSerial
        End Get
        Set(ByVal value As String)
            Me.m_renlabexStatusSerial = value
        End Set
    End Property

    ''' <summary>
    ''' RenlabexStatusTitle is a different field from SetUpRENLABEXTitle further down. Setting one
    ''' title leaves the other unchanged, even though both name a title.
    ''' </summary>
    Public Property RenlabexStatusTitle() As String
        Get
            Return Me.m_renlabexStatusTitle
        End Get
        Set(ByVal value As String)
            Me.m_renlabexStatusTitle = value
        End Set
    End Property

    ''' <summary>
    ''' Each property in the FtpDownload run pairs with a field that carries the same FtpDownload
    ''' wording after the m_ prefix. The only difference anywhere in the run is letter case, so a
    ''' new FtpDownload caption can follow the same naming.
    ''' </summary>
    Public Property FtpDownloadBtnDownload() As String
        Get
            Return Me.m_ftpDownloadBtnDownload
        End Get
        Set(ByVal value As String)
            ' The value parameter is ByVal. Reassigning value inside this setter would change only
            ' the local copy of the reference and leave the caller's variable untouched. The field
            ' simply receives whatever reference was passed in.
            Me.m_ftpDownloadBtnDownload = value
        End Set
    End Property

    ''' <summary>
    ''' FtpDownloadBtnCancel is a separate field from FtpServerBtnCancel, HelpCmdCancel,
    ''' NetworkListCancel and the other Cancel captions. Changing one leaves the others
    ''' untouched, so a translation has to set each of them even when the wording is the same.
    ''' </summary>
    Public Property FtpDownloadBtnCancel() As String
        Get
            Return Me.m_ftpDownloadBtnCancel
        End Get
        Set(ByVal value As String)
            Me.m_ftpDownloadBtnCancel = value
        End Set
    End Property

    ''' <summary>
    ''' FtpDownloadText and FtpDownloadFileText are separate fields. Translating one does not fill
    ''' in the other, and reading one never falls back to the other when it is empty or Nothing.
    ''' </summary>
    Public Property FtpDownloadText() As String
        Get
            Return Me.m_ftpDownloadText
        End Get
        Set(ByVal value As String)
            Me.m_ftpDownloadText = value
        End Set
    End Property

    ''' <summary>
    ''' The backing field differs from the property name only in the case of the letter s.
    ''' Visual Basic identifiers are case-insensitive, so m_ftpDownloadCheckingserver and
    ''' m_ftpDownloadCheckingServer are the same name. A second declaration under either
    ''' spelling would clash rather than create a new field.
    ''' </summary>
    Public Property FtpDownloadCheckingServer() As String
        Get
            Return Me.m_ftpDownloadCheckingserver
        End Get
        Set(ByVal value As String)
            Me.m_ftpDownloadCheckingserver = value
        End Set
    End Property

    ''' <summary>
    ''' FtpDownloadNoNewFiles and FtpDownloadNoArchiveFiles are two unrelated captions. Nothing here
    ''' decides which situation applies, so the caller chooses which property to read and show.
    ''' </summary>
    Public Property FtpDownloadNoNewFiles() As String
        Get
            Return Me.m_ftpDownloadNoNewFiles
        End Get
        Set(ByVal value As String)
            Me.m_ftpDownloadNoNewFiles = value
        End Set
    End Property

    ''' <summary>
    ''' FtpDownloadNoArchiveFiles holds fixed text only. It takes no file count or folder name, so
    ''' any such detail has to be joined onto the returned string by the caller.
    ''' </summary>
    Public Property FtpDownloadNoArchiveFiles() As String
        Get
            Return Me.m_ftpDownloadNoArchiveFiles
        End Get
        Set(ByVal value As String)
            Me.m_ftpDownloadNoArchiveFiles = value
        End Set
    End Property

    ''' <summary>
    ''' FtpDownloadCommProblem stores only a message. It holds no error code or exception object, so
    ''' any technical detail the caller wants to show must be appended to the returned text.
    ''' </summary>
    Public Property FtpDownloadCommProblem() As String
        Get
            Return Me.m_ftpDownloadCommProblem
        End Get
        Set(ByVal value As String)
            Me.m_ftpDownloadCommProblem = value
        End Set
    End Property

    ''' <summary>
    ''' The no-selection and multi-selection messages are two separate captions, with no count
    ''' or plural logic in this class to choose between them. Both have to be present for a
    ''' complete translation.
    ''' </summary>
    Public Property FtpDownloadNoFileSelected() As String
        Get
            Return Me.m_ftpDownloadNoFileSelected
        End Get
        Set(ByVal value As String)
            Me.m_ftpDownloadNoFileSelected = value
        End Set
    End Property

    ''' <summary>
    ''' FtpDownloadMultiFileSelected is read and written on its own. Setting it does not touch
    ''' FtpDownloadNoFileSelected, and nothing here inserts the number of selected files into the
    ''' text.
    ''' </summary>
    Public Property FtpDownloadMultiFileSelected() As String
        Get
            Return Me.m_ftpDownloadMultiFileSelected
        End Get
        Set(ByVal value As String)
            Me.m_ftpDownloadMultiFileSelected = value
        End Set
    End Property

    ''' <summary>
    ''' FtpDownloadFileNameError and FtpDownloadFileDetailsError are separate messages. A caller
    ''' that reports both problems reads both properties and joins the text, including any separator
    ''' between them.
    ''' </summary>
    Public Property FtpDownloadFileNameError() As String
        Get
            Return Me.m_ftpDownloadFileNameError
        End Get
        Set(ByVal value As String)
            Me.m_ftpDownloadFileNameError = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the details error text exactly as stored. No placeholder in the text is
    ''' filled here, so anything resembling a format item reaches the caller as written.
    ''' </summary>
    Public Property FtpDownloadFileDetailsError() As String
        Get
            Return Me.m_ftpDownloadFileDetailsError
        End Get
        Set(ByVal value As String)
            Me.m_ftpDownloadFileDetailsError = value
        End Set
    End Property

    ''' <summary>
    ''' FtpDownloadFileText is independent of FtpDownloadText and FtpServerText. A title or label
    ''' change on one of those screens needs its own assignment.
    ''' </summary>
    Public Property FtpDownloadFileText() As String
        Get
            Return Me.m_ftpDownloadFileText
        End Get
        Set(ByVal value As String)
            Me.m_ftpDownloadFileText = value
        End Set
    End Property

    ''' <summary>
    ''' The single-delete and multiple-delete captions are kept as two strings, one for each
    ''' case. Nothing here picks the form or inserts a number, so both must be translated.
    ''' </summary>
    Public Property FtpDownloadSingleDelete() As String
        Get
            Return Me.m_ftpDownloadSingleDelete
        End Get
        Set(ByVal value As String)
            Me.m_ftpDownloadSingleDelete = value
        End Set
    End Property

    ''' <summary>
    ''' FtpDownloadMultipleDelete is the plural counterpart of FtpDownloadSingleDelete. If a caller
    ''' picks the wrong one for the count it has, this class cannot correct it, because it sees no
    ''' count.
    ''' </summary>
    Public Property FtpDownloadMultipleDelete() As String
        Get
            Return Me.m_ftpDownloadMultipleDelete
        End Get
        Set(ByVal value As String)
            Me.m_ftpDownloadMultipleDelete = value
        End Set
    End Property

    ''' <summary>
    ''' FtpDownloadAreYouSure is kept apart from both delete captions. Nothing here joins it to
    ''' either of them, so a prompt that shows both strings relies on the caller to combine them and
    ''' add any spacing.
    ''' </summary>
    Public Property FtpDownloadAreYouSure() As String
        Get
            Return Me.m_ftpDownloadAreYouSure
        End Get
        Set(ByVal value As String)
            Me.m_ftpDownloadAreYouSure = value
        End Set
    End Property

    ''' <summary>
    ''' FtpServerBtnTest begins the FtpServer captions. These share no fields with the FtpDownload
    ''' ones, even where the wording could match, such as the Cancel buttons.
    ''' </summary>
    Public Property FtpServerBtnTest() As String
        Get
            Return Me.m_ftpServerBtnTest
        End Get
        Set(ByVal value As String)
            Me.m_ftpServerBtnTest = value
        End Set
    End Property

    ''' <summary>
    ''' The FtpServerLabel properties are declared from 4 down to 1, so their order in the class
    ''' does not follow their number. Refer to them by name.
    ''' </summary>
    Public Property FtpServerLabel4() As String
        Get
            Return Me.m_ftpServerLabel4
        End Get
        Set(ByVal value As String)
            Me.m_ftpServerLabel4 = value
        End Set
    End Property

    ''' <summary>
    ''' FtpServerLabel3 is reached only by its own name. None of these properties maps a number such
    ''' as 3 to a label, so code that wants the labels by number has to list the four properties
    ''' itself.
    ''' </summary>
    Public Property FtpServerLabel3() As String
        Get
            Return Me.m_ftpServerLabel3
        End Get
        Set(ByVal value As String)
            Me.m_ftpServerLabel3 = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores FtpServerLabel2 without looking at FtpServerLabel1 or FtpServerLabel3. Two
    ''' labels can therefore hold identical text, and nothing here flags that.
    ''' </summary>
    Public Property FtpServerLabel2() As String
        Get
            Return Me.m_ftpServerLabel2
        End Get
        Set(ByVal value As String)
            Me.m_ftpServerLabel2 = value
        End Set
    End Property

    ''' <summary>
    ''' FtpServerLabel1 is declared last of the four. For example, reading the labels in declaration
    ''' order gives 4, 3, 2, 1, so anything that relies on member order would get them reversed.
    ''' </summary>
    Public Property FtpServerLabel1() As String
        Get
            Return Me.m_ftpServerLabel1
        End Get
        Set(ByVal value As String)
            Me.m_ftpServerLabel1 = value
        End Set
    End Property

    ''' <summary>
    ''' FtpServerBtnOK is a separate field from NetworkListOK, NewSurveyFolderOK and ReadingsCmdOK.
    ''' Each OK caption has to be assigned on its own, even when every screen uses the same word.
    ''' </summary>
    Public Property FtpServerBtnOK() As String
        Get
            Return Me.m_ftpServerBtnOK
        End Get
        Set(ByVal value As String)
            Me.m_ftpServerBtnOK = value
        End Set
    End Property

    ''' <summary>
    ''' FtpServerBtnCancel does not share storage with FtpDownloadBtnCancel. Changing the Cancel
    ''' wording for the FTP server screen leaves the download screen's button text as it was.
    ''' </summary>
    Public Property FtpServerBtnCancel() As String
        Get
            Return Me.m_ftpServerBtnCancel
        End Get
        Set(ByVal value As String)
            Me.m_ftpServerBtnCancel = value
        End Set
    End Property

    ''' <summary>
    ''' FtpServerText is independent of the FtpServer labels and buttons. Setting it changes only
    ''' this one caption.
    ''' </summary>
    Public Property FtpServerText() As String
        Get
            Return Me.m_ftpServerText
        End Get
        Set(ByVal value As String)
            Me.m_ftpServerText = value
        End Set
    End Property

    ''' <summary>
    ''' The number is part of the public property name. Renumbering FtpServerMsg1 or
    ''' FtpServerMsg2 renames the property and breaks every reference to it.
    ''' </summary>
    Public Property FtpServerMsg1() As String
        Get
            Return Me.m_ftpServerMsg1
        End Get
        Set(ByVal value As String)
            Me.m_ftpServerMsg1 = value
        End Set
    End Property

    ''' <summary>
    ''' FtpServerMsg2 has no link to FtpServerMsg1 in code. Neither message is built from the other,
    ''' and they can be set in any order.
    ''' </summary>
    Public Property FtpServerMsg2() As String
        Get
            Return Me.m_ftpServerMsg2
        End Get
        Set(ByVal value As String)
            Me.m_ftpServerMsg2 = value
        End Set
    End Property

    ''' <summary>
    ''' FtpServerDeleteFiles and FtpServerDaysText are neighbours but separate fields. If the screen
    ''' shows one after the other as a sentence, any joining or spacing belongs to the caller.
    ''' </summary>
    Public Property FtpServerDeleteFiles() As String
        Get
            Return Me.m_ftpServerDeleteFiles
        End Get
        Set(ByVal value As String)
            Me.m_ftpServerDeleteFiles = value
        End Set
    End Property

    ''' <summary>
    ''' FtpServerDaysText is distinct from FTPServerNumberOfDays. A value given to one of them is
    ''' never visible through the other.
    ''' </summary>
    Public Property FtpServerDaysText() As String
        Get
            Return Me.m_ftpServerDaysText
        End Get
        Set(ByVal value As String)
            Me.m_ftpServerDaysText = value
        End Set
    End Property

    ''' <summary>
    ''' The spelling Synch is part of the public name. A caller writing FtpServerSyncOnStart would
    ''' name a different identifier, which this class does not declare. Only letter case, not a
    ''' missing letter, is ignored by Visual Basic.
    ''' </summary>
    Public Property FtpServerSynchOnStart() As String
        Get
            Return Me.m_ftpServerSynchOnStart
        End Get
        Set(ByVal value As String)
            Me.m_ftpServerSynchOnStart = value
        End Set
    End Property

    ''' <summary>
    ''' FtpServerSaveChanges holds only the prompt text. Nothing here tracks whether any setting has
    ''' changed, so deciding when to show the prompt rests with the caller.
    ''' </summary>
    Public Property FtpServerSaveChanges() As String
        Get
            Return Me.m_ftpServerSaveChanges
        End Get
        Set(ByVal value As String)
            Me.m_ftpServerSaveChanges = value
        End Set
    End Property

    ''' <summary>
    ''' This name capitalises FTP, unlike most of its neighbours. Because Visual Basic ignores
    ''' case, a caller writing FtpServerPleaseTest reaches this same property. Adding a second
    ''' property with that spelling would be a duplicate, not a new member.
    ''' </summary>
    Public Property FTPServerPleaseTest() As String
        Get
            ' The field uses lower-case ftp while the property uses FTP. Because case is ignored,
            ' the getter and setter still reach one and the same field.
            Return Me.m_ftpServerPleaseTest
        End Get
        Set(ByVal value As String)
            Me.m_ftpServerPleaseTest = value
        End Set
    End Property

    ''' <summary>
    ''' FtpServerDescriptionRequired is a message string only. This class does not check any
    ''' description for being empty.
    ''' </summary>
    Public Property FtpServerDescriptionRequired() As String
        Get
            Return Me.m_ftpServerDescriptionRequired
        End Get
        Set(ByVal value As String)
            Me.m_ftpServerDescriptionRequired = value
        End Set
    End Property

    ''' <summary>
    ''' Both the property and its field use upper-case FTP here. Since case is ignored,
    ''' FTPServerNumberOfDays and FtpServerNumberOfDays are one identifier, and the field is the
    ''' same name as m_ftpServerNumberOfDays.
    ''' </summary>
    Public Property FTPServerNumberOfDays() As String
        Get
            Return Me.m_FTPServerNumberOfDays
        End Get
        Set(ByVal value As String)
            Me.m_FTPServerNumberOfDays = value
        End Set
    End Property

    ''' <summary>
    ''' The Help captions are independent of the Cancel captions on other screens. HelpCmdCancel
    ''' does not read or change them.
    ''' </summary>
    Public Property HelpLblTitle() As String
        Get
            Return Me.m_helpLblTitle
        End Get
        Set(ByVal value As String)
            Me.m_helpLblTitle = value
        End Set
    End Property

    ''' <summary>
    ''' HelpCmdCancel is declared between the help title and the help body text, but that position
    ''' has no effect. Its getter reads only m_helpCmdCancel.
    ''' </summary>
    Public Property HelpCmdCancel() As String
        Get
            Return Me.m_helpCmdCancel
        End Get
        Set(ByVal value As String)
            Me.m_helpCmdCancel = value
        End Set
    End Property

    ''' <summary>
    ''' HelpText can hold a long body of text. The setter stores it whole, with no length limit or
    ''' line-break handling in this class, so any wrapping is left to whatever displays it.
    ''' </summary>
    Public Property HelpText() As String
        Get
            Return Me.m_helpText
        End Get
        Set(ByVal value As String)
            Me.m_helpText = value
        End Set
    End Property

    ''' <summary>
    ''' The NetworkList OK, Cancel and title captions are separate from the SetUpRENLABEX network
    ''' captions. Changing one set does not change the other.
    ''' </summary>
    Public Property NetworkListOK() As String
        Get
            ' m_NetworkListOK starts with a capital N after the prefix, unlike most fields here.
            ' Case is ignored, so this does not change which field is used, and m_networkListOK
            ' would be the same name.
            Return Me.m_NetworkListOK
        End Get
        Set(ByVal value As String)
            Me.m_NetworkListOK = value
        End Set
    End Property

    Public Property NetworkListCancel() As String
        Get
            Return Me.m_NetworkListCancel
        End Get
        Set(ByVal value As String)
            Me.m_NetworkListCancel = value
        End Set
    End Property

    ''' <summary>
    ''' NetworkListTitle is independent of SetUpDTMbtnNetworks and SetUpRENLABEXTabNetwork. A rename
    ''' of network wording on one screen needs each of these assigned separately.
    ''' </summary>
    Public Property NetworkListTitle() As String
        Get
            Return Me.m_NetworkListTitle
        End Get
        Set(ByVal value As String)
            Me.m_NetworkListTitle = value
        End Set
    End Property

    ''' <summary>
    ''' NewSurveyFolderName, NewSurveyFolderPath, NewSurveyFolderSelectPath and
    ''' NewSurveyFolderSetPath are four distinct captions. Each is stored and returned on its
    ''' own, with no shared text between them.
    ''' </summary>
    Public Property NewSurveyFolderName() As String
        Get
            Return Me.m_newSurveyFolderName
        End Get
        Set(ByVal value As String)
            Me.m_newSurveyFolderName = value
        End Set
    End Property

    ''' <summary>
    ''' NewSurveyFolderPath holds label text, not a path. Nothing here checks that a directory
    ''' exists or that the text is a valid path.
    ''' </summary>
    Public Property NewSurveyFolderPath() As String
        Get
            Return Me.m_newSurveyFolderPath
        End Get
        Set(ByVal value As String)
            Me.m_newSurveyFolderPath = value
        End Set
    End Property

    ''' <summary>
    ''' NewSurveyFolderOK and NewSurveyFolderCancel are separate from the OK and Cancel captions of
    ''' every other screen in this class. A translation supplies both for this screen on its own.
    ''' </summary>
    Public Property NewSurveyFolderOK() As String
        Get
            Return Me.m_newSurveyFolderOK
        End Get
        Set(ByVal value As String)
            Me.m_newSurveyFolderOK = value
        End Set
    End Property

    Public Property NewSurveyFolderCancel() As String
        Get
            Return Me.m_newSurveyFolderCancel
        End Get
        Set(ByVal value As String)
            Me.m_newSurveyFolderCancel = value
        End Set
    End Property

    ''' <summary>
    ''' NewSurveyFolderTitle is separate from NewSurveyFolderName, even though both could appear
    ''' near the top of the same screen. Each reads only its own field.
    ''' </summary>
    Public Property NewSurveyFolderTitle() As String
        Get
            Return Me.m_newSurveyFolderTitle
        End Get
        Set(ByVal value As String)
            Me.m_newSurveyFolderTitle = value
        End Set
    End Property

    Public Property NewSurveyFolderSelectPath() As String
        Get
            Return Me.m_newSurveyFolderSelectPath
        End Get
        Set(ByVal value As String)
            Me.m_newSurveyFolderSelectPath = value
        End Set
    End Property

    ''' <summary>
    ''' NewSurveyFolderNewFolder and NewSurveyFolderName are different fields. Setting the
    ''' new-folder caption does not supply a default folder name.
    ''' </summary>
    Public Property NewSurveyFolderNewFolder() As String
        Get
            Return Me.m_newSurveyFolderNewFolder
        End Get
        Set(ByVal value As String)
            Me.m_newSurveyFolderNewFolder = value
        End Set
    End Property

    ''' <summary>
    ''' NewSurveyFolderEnterName is only the prompt text. Any name the user types is held elsewhere,
    ''' not in this class.
    ''' </summary>
    Public Property NewSurveyFolderEnterName() As String
        Get
            Return Me.m_newSurveyFolderEnterName
        End Get
        Set(ByVal value As String)
            Me.m_newSurveyFolderEnterName = value
        End Set
    End Property

    ''' <summary>
    ''' The duplicate-name message is just a stored string. Nothing in this class compares
    ''' folder names.
    ''' </summary>
    Public Property NewSurveyFolderDuplicateName() As String
        Get
            Return Me.m_newSurveyFolderDuplicateName
        End Get
        Set(ByVal value As String)
            Me.m_newSurveyFolderDuplicateName = value
        End Set
    End Property

    ''' <summary>
    ''' NewSurveyFolderSetPath is the last of the NewSurveyFolder captions declared here. It is
    ''' independent of NewSurveyFolderSelectPath, so the two can be worded differently.
    ''' </summary>
    Public Property NewSurveyFolderSetPath() As String
        Get
            Return Me.m_newSurveyFolderSetPath
        End Get
        Set(ByVal value As String)
            Me.m_newSurveyFolderSetPath = value
        End Set
    End Property

    ''' <summary>
    ''' The field carries an underscore that the property name lacks. Underscores are
    ''' significant in Visual Basic names, so m_optionsFormOK_Button and m_optionsFormOKButton
    ''' are different identifiers, and any rename must use the field's exact spelling.
    ''' </summary>
    Public Property OptionsFormOKButton() As String
        Get
            Return Me.m_optionsFormOK_Button
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormOK_Button = value
        End Set
    End Property

    ''' <summary>
    ''' As with the OK button, the field name includes an underscore before Button. The property
    ''' does not.
    ''' </summary>
    Public Property OptionsFormCancelButton() As String
        Get
            Return Me.m_optionsFormCancel_Button
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormCancel_Button = value
        End Set
    End Property

    ''' <summary>
    ''' OptionsFormTabPageStartup starts the run of tab-page captions. These are interleaved with
    ''' the checkbox and label captions, so declaration order does not show which label sits on
    ''' which tab.
    ''' </summary>
    Public Property OptionsFormTabPageStartup() As String
        Get
            Return Me.m_optionsFormTabPageStartup
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormTabPageStartup = value
        End Set
    End Property

    ''' <summary>
    ''' OptionsFormChkScan holds only the checkbox caption. Whether the box is ticked is not stored
    ''' in this class.
    ''' </summary>
    Public Property OptionsFormChkScan() As String
        Get
            Return Me.m_optionsFormChkScan
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormChkScan = value
        End Set
    End Property

    ''' <summary>
    ''' OptionsFormTabPageData is separate from SetUpRENLABEXTabData, even though both name a data
    ''' tab. Setting one leaves the other unchanged.
    ''' </summary>
    Public Property OptionsFormTabPageData() As String
        Get
            Return Me.m_optionsFormTabPageData
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormTabPageData = value
        End Set
    End Property

    ''' <summary>
    ''' The OptionsForm labels are declared in the order 6, 5, 1, 4, 2, and there is no
    ''' OptionsFormLabel3 in this class. A label number therefore says nothing about which
    ''' neighbouring numbers exist.
    ''' </summary>
    Public Property OptionsFormLabel6() As String
        Get
            Return Me.m_optionsFormLabel6
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormLabel6 = value
        End Set
    End Property

    Public Property OptionsFormLabel5() As String
        Get
            Return Me.m_optionsFormLabel5
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormLabel5 = value
        End Set
    End Property

    Public Property OptionsFormLabel1() As String
        Get
            Return Me.m_optionsFormLabel1
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormLabel1 = value
        End Set
    End Property

    ''' <summary>
    ''' OptionsFormTabPageChart is declared between OptionsFormLabel1 and OptionsFormLabel4. Its
    ''' placement says nothing about which labels appear on the chart tab.
    ''' </summary>
    Public Property OptionsFormTabPageChart() As String
        Get
            Return Me.m_optionsFormTabPageChart
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormTabPageChart = value
        End Set
    End Property

    Public Property OptionsFormLabel4() As String
        Get
            Return Me.m_optionsFormLabel4
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormLabel4 = value
        End Set
    End Property

    Public Property OptionsFormLabel2() As String
        Get
            Return Me.m_optionsFormLabel2
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormLabel2 = value
        End Set
    End Property

    ''' <summary>
    ''' The British spelling Colours is part of the public name. Unlike a difference in case,
    ''' OptionsFormTabPagePhaseColors, spelt without the u, is a different identifier that this
    ''' class does not declare.
    ''' </summary>
    Public Property OptionsFormTabPagePhaseColours() As String
        Get
            Return Me.m_optionsFormTabPagePhaseColours
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormTabPagePhaseColours = value
        End Set
    End Property

    Public Property OptionsFormTabPageLogging() As String
        Get
            Return Me.m_optionsFormTabPageLogging
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormTabPageLogging = value
        End Set
    End Property

    ''' <summary>
    ''' OptionsFormChkCommsLog and OptionsFormChkStartLog are two separate checkbox captions.
    ''' Neither reads the other, and neither stores whether logging is on.
    ''' </summary>
    Public Property OptionsFormChkCommsLog() As String
        Get
            Return Me.m_optionsFormChkCommsLog
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormChkCommsLog = value
        End Set
    End Property

    Public Property OptionsFormChkStartLog() As String
        Get
            Return Me.m_optionsFormChkStartLog
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormChkStartLog = value
        End Set
    End Property

    ''' <summary>
    ''' OptionsFormTabPageLanguage and OptionsFormLblLanguage are separate fields. The tab heading
    ''' and the label beside the language choice can be worded differently.
    ''' </summary>
    Public Property OptionsFormTabPageLanguage() As String
        Get
            Return Me.m_optionsFormTabPageLanguage
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormTabPageLanguage = value
        End Set
    End Property

    ''' <summary>
    ''' The language label holds only its own text. Switching language happens outside these
    ''' properties, and this setter swaps nothing else.
    ''' </summary>
    Public Property OptionsFormLblLanguage() As String
        Get
            Return Me.m_optionsFormLblLanguage
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormLblLanguage = value
        End Set
    End Property

    ''' <summary>
    ''' OptionsFormText is declared after the tab and label captions, but order has no effect. It is
    ''' set and read like every other caption in the class.
    ''' </summary>
    Public Property OptionsFormText() As String
        Get
            Return Me.m_optionsFormText
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormText = value
        End Set
    End Property

    ''' <summary>
    ''' The combo item captions are fixed individual properties: three initial items and eight
    ''' data items. The number of entries is set by how many properties exist, so adding an item
    ''' means adding a property here.
    ''' </summary>
    Public Property OptionsFormCboInitialItem1() As String
        Get
            Return Me.m_optionsFormCboInitialItem1
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormCboInitialItem1 = value
        End Set
    End Property

    ''' <summary>
    ''' Each combo item has a fixed number in its property name. Reordering items therefore means
    ''' exchanging the text between properties, since the number cannot move.
    ''' </summary>
    Public Property OptionsFormCboInitialItem2() As String
        Get
            Return Me.m_optionsFormCboInitialItem2
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormCboInitialItem2 = value
        End Set
    End Property

    ''' <summary>
    ''' OptionsFormCboInitialItem3 is the last of the three initial items. A lookup that builds
    ''' names from 1 to 3 finds all three, while a fourth name would match no property.
    ''' </summary>
    Public Property OptionsFormCboInitialItem3() As String
        Get
            Return Me.m_optionsFormCboInitialItem3
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormCboInitialItem3 = value
        End Set
    End Property

    ''' <summary>
    ''' CboDataItem1 through CboDataItem8 form a contiguous run, unlike the label numbers on
    ''' this screen.
    ''' </summary>
    Public Property OptionsFormCboDataItem1() As String
        Get
            Return Me.m_optionsFormCboDataItem1
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormCboDataItem1 = value
        End Set
    End Property

    Public Property OptionsFormCboDataItem2() As String
        Get
            Return Me.m_optionsFormCboDataItem2
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormCboDataItem2 = value
        End Set
    End Property

    Public Property OptionsFormCboDataItem3() As String
        Get
            Return Me.m_optionsFormCboDataItem3
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormCboDataItem3 = value
        End Set
    End Property

    Public Property OptionsFormCboDataItem4() As String
        Get
            Return Me.m_optionsFormCboDataItem4
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormCboDataItem4 = value
        End Set
    End Property

    Public Property OptionsFormCboDataItem5() As String
        Get
            Return Me.m_optionsFormCboDataItem5
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormCboDataItem5 = value
        End Set
    End Property

    Public Property OptionsFormCboDataItem6() As String
        Get
            Return Me.m_optionsFormCboDataItem6
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormCboDataItem6 = value
        End Set
    End Property

    Public Property OptionsFormCboDataItem7() As String
        Get
            Return Me.m_optionsFormCboDataItem7
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormCboDataItem7 = value
        End Set
    End Property

    ''' <summary>
    ''' OptionsFormCboDataItem8 ends the run. For example, a lookup that builds the names
    ''' OptionsFormCboDataItem1 to 8 finds eight properties, and a ninth item would need a new
    ''' property and field.
    ''' </summary>
    Public Property OptionsFormCboDataItem8() As String
        Get
            Return Me.m_optionsFormCboDataItem8
        End Get
        Set(ByVal value As String)
            Me.m_optionsFormCboDataItem8 = value
        End Set
    End Property

    ''' <summary>
    ''' ReadingsGroupBox1 and ReadingsGroupBox2 are independent of the SetUpRENLABEX and ReadingsSpp
    ''' group box captions that share the same numbers.
    ''' </summary>
    Public Property ReadingsGroupBox1() As String
        Get
            Return Me.m_readingsGroupBox1
        End Get
        Set(ByVal value As String)
            Me.m_readingsGroupBox1 = value
        End Set
    End Property

    ''' <summary>
    ''' ReadingsChkAutoVoltagePhase holds only the checkbox caption. No phase or voltage value is
    ''' computed or stored in this class.
    ''' </summary>
    Public Property ReadingsChkAutoVoltagePhase() As String
        Get
            Return Me.m_readingsChkAutoVoltagePhase
        End Get
        Set(ByVal value As String)
            Me.m_readingsChkAutoVoltagePhase = value
        End Set
    End Property

    ''' <summary>
    ''' The Readings labels appear as 2, 12, 5, 4, 3, 1, scattered among other members. The
    ''' numbers are neither contiguous nor in declaration order.
    ''' </summary>
    Public Property ReadingsLabel2() As String
        Get
            Return Me.m_readingsLabel2
        End Get
        Set(ByVal value As String)
            Me.m_readingsLabel2 = value
        End Set
    End Property

    ''' <summary>
    ''' ReadingsLblFrequency holds label text only. The frequency reading itself is not kept in any
    ''' of these properties.
    ''' </summary>
    Public Property ReadingsLblFrequency() As String
        Get
            Return Me.m_readingsLblFrequency
        End Get
        Set(ByVal value As String)
            Me.m_readingsLblFrequency = value
        End Set
    End Property

    ''' <summary>
    ''' ReadingsLblVoltageAngle is separate from ReadingsLblAngle1, 2 and 3. Setting the voltage
    ''' angle caption does not change the three numbered angle captions.
    ''' </summary>
    Public Property ReadingsLblVoltageAngle() As String
        Get
            Return Me.m_readingsLblVoltageAngle
        End Get
        Set(ByVal value As String)
            Me.m_readingsLblVoltageAngle = value
        End Set
    End Property

    Public Property ReadingsLabel12() As String
        Get
            Return Me.m_readingsLabel12
        End Get
        Set(ByVal value As String)
            Me.m_readingsLabel12 = value
        End Set
    End Property

    ''' <summary>
    ''' ReadingsLblVoltage is independent of ReadingsLblVoltageAngle. The two captions are read and
    ''' set separately.
    ''' </summary>
    Public Property ReadingsLblVoltage() As String
        Get
            Return Me.m_readingsLblVoltage
        End Get
        Set(ByVal value As String)
            Me.m_readingsLblVoltage = value
        End Set
    End Property

    ''' <summary>
    ''' ReadingsCmdOK is one of several OK captions in this class. It shares no storage with
    ''' ReadingsSppCmdOK or FtpServerBtnOK.
    ''' </summary>
    Public Property ReadingsCmdOK() As String
        Get
            Return Me.m_readingsCmdOK
        End Get
        Set(ByVal value As String)
            Me.m_readingsCmdOK = value
        End Set
    End Property

    ''' <summary>
    ''' ReadingsGroupBox2 is declared well after ReadingsGroupBox1, with other captions in between.
    ''' The gap in the source has no effect on either property.
    ''' </summary>
    Public Property ReadingsGroupBox2() As String
        Get
            Return Me.m_readingsGroupBox2
        End Get
        Set(ByVal value As String)
            Me.m_readingsGroupBox2 = value
        End Set
    End Property

    Public Property ReadingsLabel5() As String
        Get
            Return Me.m_readingsLabel5
        End Get
        Set(ByVal value As String)
            Me.m_readingsLabel5 = value
        End Set
    End Property

    ''' <summary>
    ''' The power factor captions are declared from 3 down to 1. For example, reading them in
    ''' declaration order gives PF3, PF2, PF1, so any mapping to phases has to go by name.
    ''' </summary>
    Public Property ReadingsLblPF3() As String
        Get
            Return Me.m_readingsLblPF3
        End Get
        Set(ByVal value As String)
            Me.m_readingsLblPF3 = value
        End Set
    End Property

    Public Property ReadingsLblPF2() As String
        Get
            Return Me.m_readingsLblPF2
        End Get
        Set(ByVal value As String)
            Me.m_readingsLblPF2 = value
        End Set
    End Property

    Public Property ReadingsLblPF1() As String
        Get
            Return Me.m_readingsLblPF1
        End Get
        Set(ByVal value As String)
            Me.m_readingsLblPF1 = value
        End Set
    End Property

    Public Property ReadingsLabel4() As String
        Get
            Return Me.m_readingsLabel4
        End Get
        Set(ByVal value As String)
            Me.m_readingsLabel4 = value
        End Set
    End Property

    Public Property ReadingsLabel3() As String
        Get
            Return Me.m_readingsLabel3
        End Get
        Set(ByVal value As String)
            Me.m_readingsLabel3 = value
        End Set
    End Property

    Public Property ReadingsLabel1() As String
        Get
            Return Me.m_readingsLabel1
        End Get
        Set(ByVal value As String)
            Me.m_readingsLabel1 = value
        End Set
    End Property

    Public Property ReadingsLblAngle3() As String
        Get
            Return Me.m_readingsLblAngle3
        End Get
        Set(ByVal value As String)
            Me.m_readingsLblAngle3 = value
        End Set
    End Property

    Public Property ReadingsLblAngle2() As String
        Get
            Return Me.m_readingsLblAngle2
        End Get
        Set(ByVal value As String)
            Me.m_readingsLblAngle2 = value
        End Set
    End Property

    Public Property ReadingsLblAngle1() As String
        Get
            Return Me.m_readingsLblAngle1
        End Get
        Set(ByVal value As String)
            Me.m_readingsLblAngle1 = value
        End Set
    End Property

    ''' <summary>
    ''' ReadingsLblI3, ReadingsLblI2 and ReadingsLblI1 complete the third descending set of three.
    ''' None of them is derived from the others.
    ''' </summary>
    Public Property ReadingsLblI3() As String
        Get
            Return Me.m_readingsLblI3
        End Get
        Set(ByVal value As String)
            Me.m_readingsLblI3 = value
        End Set
    End Property

    Public Property ReadingsLblI2() As String
        Get
            Return Me.m_readingsLblI2
        End Get
        Set(ByVal value As String)
            Me.m_readingsLblI2 = value
        End Set
    End Property

    Public Property ReadingsLblI1() As String
        Get
            Return Me.m_readingsLblI1
        End Get
        Set(ByVal value As String)
            Me.m_readingsLblI1 = value
        End Set
    End Property

    ''' <summary>
    ''' ReadingsText is separate from ReadingsSppText. Changing the Readings screen caption leaves
    ''' the Spp variant untouched.
    ''' </summary>
    Public Property ReadingsText() As String
        Get
            Return Me.m_readingsText
        End Get
        Set(ByVal value As String)
            Me.m_readingsText = value
        End Set
    End Property

    ''' <summary>
    ''' The ReadingsSpp captions are a separate set from the Readings ones. ReadingsSppCmdOK
    ''' does not share storage with ReadingsCmdOK, and the same holds for the group box, label
    ''' and text captions.
    ''' </summary>
    Public Property ReadingsSppCmdOK() As String
        Get
            Return Me.m_readingsSppCmdOK
        End Get
        Set(ByVal value As String)
            Me.m_readingsSppCmdOK = value
        End Set
    End Property

    Public Property ReadingsSppGroupBox1() As String
        Get
            Return Me.m_readingsSppGroupBox1
        End Get
        Set(ByVal value As String)
            Me.m_readingsSppGroupBox1 = value
        End Set
    End Property

    ''' <summary>
    ''' ReadingsSppLabel1 to ReadingsSppLabel3 run without gaps and in rising order, unlike the
    ''' Readings labels. A lookup over 1 to 3 finds all three.
    ''' </summary>
    Public Property ReadingsSppLabel1() As String
        Get
            Return Me.m_readingsSppLabel1
        End Get
        Set(ByVal value As String)
            Me.m_readingsSppLabel1 = value
        End Set
    End Property

    Public Property ReadingsSppLabel2() As String
        Get
            Return Me.m_readingsSppLabel2
        End Get
        Set(ByVal value As String)
            Me.m_readingsSppLabel2 = value
        End Set
    End Property

    Public Property ReadingsSppLabel3() As String
        Get
            Return Me.m_readingsSppLabel3
        End Get
        Set(ByVal value As String)
            Me.m_readingsSppLabel3 = value
        End Set
    End Property

    Public Property ReadingsSppText() As String
        Get
            Return Me.m_readingsSppText
        End Get
        Set(ByVal value As String)
            Me.m_readingsSppText = value
        End Set
    End Property

    ''' <summary>
    ''' ReadingsSppMsg1 is the only message in the ReadingsSpp set. A second message would need a
    ''' new property.
    ''' </summary>
    Public Property ReadingsSppMsg1() As String
        Get
            Return Me.m_readingsSppMsg1
        End Get
        Set(ByVal value As String)
            Me.m_readingsSppMsg1 = value
        End Set
    End Property

    ''' <summary>
    ''' The field carries an underscore that the property name lacks, just as the OptionsForm
    ''' buttons do. The Cancel button below follows the same pattern.
    ''' </summary>
    Public Property SaveTariffOKButton() As String
        Get
            Return Me.m_saveTariffOK_Button
        End Get
        Set(ByVal value As String)
            Me.m_saveTariffOK_Button = value
        End Set
    End Property

    Public Property SaveTariffCancelButton() As String
        Get
            Return Me.m_saveTariffCancel_Button
        End Get
        Set(ByVal value As String)
            Me.m_saveTariffCancel_Button = value
        End Set
    End Property

    ''' <summary>
    ''' SaveTariffLabel1 is the only SaveTariff label here, despite the number in its name. A lookup
    ''' for SaveTariffLabel2 would find no property.
    ''' </summary>
    Public Property SaveTariffLabel1() As String
        Get
            Return Me.m_saveTariffLabel1
        End Get
        Set(ByVal value As String)
            Me.m_saveTariffLabel1 = value
        End Set
    End Property

    ''' <summary>
    ''' SaveTariffText holds only a caption. No tariff data is saved or loaded by this property.
    ''' </summary>
    Public Property SaveTariffText() As String
        Get
            Return Me.m_saveTariffText
        End Get
        Set(ByVal value As String)
            Me.m_saveTariffText = value
        End Set
    End Property

    ''' <summary>
    ''' The prefix here is SetUpRENLABEX with a capital U, while the survey captions further down use
    ''' SetupSurvey. Because case is ignored, SetupDTMbtnAddFTP also resolves to this property.
    ''' A property whose name differed from an existing one only by that letter would be a
    ''' duplicate.
    ''' </summary>
    Public Property SetUpDTMbtnAddFTP() As String
        Get
            Return Me.m_setUpDTMbtnAddFTP
        End Get
        Set(ByVal value As String)
            Me.m_setUpDTMbtnAddFTP = value
        End Set
    End Property

    ''' <summary>
    ''' SetUpDTMbtnNetworks is separate from NetworkListTitle and SetUpRENLABEXTabNetwork. Each
    ''' network-related caption is assigned on its own.
    ''' </summary>
    Public Property SetUpDTMbtnNetworks() As String
        Get
            Return Me.m_setUpDTMbtnNetworks
        End Get
        Set(ByVal value As String)
            Me.m_setUpDTMbtnNetworks = value
        End Set
    End Property

    ''' <summary>
    ''' SetUpDTMbtnSet and SetupSurveyBtnSet differ by more than letter case, because DTM and Survey
    ''' are different words. They are two properties with two fields.
    ''' </summary>
    Public Property SetUpDTMbtnSet() As String
        Get
            Return Me.m_setUpDTMbtnSet
        End Get
        Set(ByVal value As String)
            Me.m_setUpDTMbtnSet = value
        End Set
    End Property

    ''' <summary>
    ''' The lower-case cmd in this name matters only for reading. SetUpDTMCmdCancel names the same
    ''' property, since case is ignored.
    ''' </summary>
    Public Property SetUpDTMcmdCancel() As String
        Get
            Return Me.m_setUpDTMcmdCancel
        End Get
        Set(ByVal value As String)
            Me.m_setUpDTMcmdCancel = value
        End Set
    End Property

    ''' <summary>
    ''' The SetUpRENLABEX labels run 1, 2 and then 4 to 16. This class has no SetUpRENLABEXLabel3.
    ''' </summary>
    Public Property SetUpRENLABEXLabel1() As String
        Get
            Return Me.m_setUpRENLABEXLabel1
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXLabel1 = value
        End Set
    End Property

    Public Property SetUpRENLABEXLabel2() As String
        Get
            Return Me.m_setUpRENLABEXLabel2
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXLabel2 = value
        End Set
    End Property

    ''' <summary>
    ''' SetUpRENLABEXLabel4 follows SetUpRENLABEXLabel2 directly. For example, a lookup that builds
    ''' names from 1 to 16 finds 15 matches rather than 16.
    ''' </summary>
    Public Property SetUpRENLABEXLabel4() As String
        Get
            Return Me.m_setUpRENLABEXLabel4
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXLabel4 = value
        End Set
    End Property

    Public Property SetUpRENLABEXLabel5() As String
        Get
            Return Me.m_setUpRENLABEXLabel5
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXLabel5 = value
        End Set
    End Property

    Public Property SetUpRENLABEXLabel6() As String
        Get
            Return Me.m_setUpRENLABEXLabel6
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXLabel6 = value
        End Set
    End Property

    Public Property SetUpRENLABEXLabel7() As String
        Get
            Return Me.m_setUpRENLABEXLabel7
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXLabel7 = value
        End Set
    End Property

    Public Property SetUpRENLABEXLabel8() As String
        Get
            Return Me.m_setUpRENLABEXLabel8
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXLabel8 = value
        End Set
    End Property

    Public Property SetUpRENLABEXLabel9() As String
        Get
            Return Me.m_setUpRENLABEXLabel9
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXLabel9 = value
        End Set
    End Property

    Public Property SetUpRENLABEXLabel10() As String
        Get
            Return Me.m_setUpRENLABEXLabel10
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXLabel10 = value
        End Set
    End Property

    Public Property SetUpRENLABEXLabel11() As String
        Get
            Return Me.m_setUpRENLABEXLabel11
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXLabel11 = value
        End Set
    End Property

    Public Property SetUpRENLABEXLabel12() As String
        Get
            Return Me.m_setUpRENLABEXLabel12
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXLabel12 = value
        End Set
    End Property

    Public Property SetUpRENLABEXLabel13() As String
        Get
            Return Me.m_setUpRENLABEXLabel13
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXLabel13 = value
        End Set
    End Property

    Public Property SetUpRENLABEXLabel14() As String
        Get
            Return Me.m_setUpRENLABEXLabel14
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXLabel14 = value
        End Set
    End Property

    Public Property SetUpRENLABEXLabel15() As String
        Get
            Return Me.m_setUpRENLABEXLabel15
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXLabel15 = value
        End Set
    End Property

    ''' <summary>
    ''' SetUpRENLABEXLabel16 is the highest label number. The labels from 4 to 16 are contiguous,
    ''' which gives thirteen properties in that stretch.
    ''' </summary>
    Public Property SetUpRENLABEXLabel16() As String
        Get
            Return Me.m_setUpRENLABEXLabel16
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXLabel16 = value
        End Set
    End Property

    ''' <summary>
    ''' SetUpRENLABEXTabData and SetUpRENLABEXTabNetwork are separate from OptionsFormTabPageData, even
    ''' though both name a data tab.
    ''' </summary>
    Public Property SetUpRENLABEXTabData() As String
        Get
            Return Me.m_setUpRENLABEXTabData
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXTabData = value
        End Set
    End Property

    ''' <summary>
    ''' SetUpRENLABEXTabNetwork is independent of SetUpRENLABEXTabData and of NetworkListTitle.
    ''' Setting it changes only this tab heading.
    ''' </summary>
    Public Property SetUpRENLABEXTabNetwork() As String
        Get
            Return Me.m_setUpRENLABEXTabNetwork
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXTabNetwork = value
        End Set
    End Property

    ''' <summary>
    ''' SetUpRENLABEXGroupBox1 to SetUpRENLABEXGroupBox6 form a contiguous run of independent captions.
    ''' </summary>
    Public Property SetUpRENLABEXGroupBox1() As String
        Get
            Return Me.m_setUpRENLABEXGroupBox1
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXGroupBox1 = value
        End Set
    End Property

    Public Property SetUpRENLABEXGroupBox2() As String
        Get
            Return Me.m_setUpRENLABEXGroupBox2
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXGroupBox2 = value
        End Set
    End Property

    Public Property SetUpRENLABEXGroupBox3() As String
        Get
            Return Me.m_setUpRENLABEXGroupBox3
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXGroupBox3 = value
        End Set
    End Property

    Public Property SetUpRENLABEXGroupBox4() As String
        Get
            Return Me.m_setUpRENLABEXGroupBox4
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXGroupBox4 = value
        End Set
    End Property

    Public Property SetUpRENLABEXGroupBox5() As String
        Get
            Return Me.m_setUpRENLABEXGroupBox5
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXGroupBox5 = value
        End Set
    End Property

    Public Property SetUpRENLABEXGroupBox6() As String
        Get
            Return Me.m_setUpRENLABEXGroupBox6
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXGroupBox6 = value
        End Set
    End Property

    ''' <summary>
    ''' SetUpRENLABEXTitle is separate from RenlabexStatusTitle. The setup screen and the status
    ''' captions can carry different titles.
    ''' </summary>
    Public Property SetUpRENLABEXTitle() As String
        Get
            Return Me.m_setUpRENLABEXTitle
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXTitle = value
        End Set
    End Property

    ''' <summary>
    ''' The SetUpRENLABEX messages are declared in the order 1, 2, 13, 14, 15 and then 4 to 12, with
    ''' no SetUpRENLABEXMsg3. Neither declaration order nor number range is continuous.
    ''' </summary>
    Public Property SetUpRENLABEXMsg1() As String
        Get
            Return Me.m_setUpRENLABEXMsg1
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXMsg1 = value
        End Set
    End Property

    Public Property SetUpRENLABEXMsg2() As String
        Get
            Return Me.m_setUpRENLABEXMsg2
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXMsg2 = value
        End Set
    End Property

    ''' <summary>
    ''' SetUpRENLABEXMsg13 to Msg15 come before Msg4 in the source. Msg12, declared last, is not the
    ''' highest number, and counting 1, 2 and 4 to 15 gives fourteen messages.
    ''' </summary>
    Public Property SetUpRENLABEXMsg13() As String
        Get
            Return Me.m_setUpRENLABEXMsg13
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXMsg13 = value
        End Set
    End Property

    Public Property SetUpRENLABEXMsg14() As String
        Get
            Return Me.m_setUpRENLABEXMsg14
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXMsg14 = value
        End Set
    End Property

    Public Property SetUpRENLABEXMsg15() As String
        Get
            Return Me.m_setUpRENLABEXMsg15
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXMsg15 = value
        End Set
    End Property

    ''' <summary>
    ''' SetUpRENLABEXMsg4 starts the second block of messages. Its number says nothing about its
    ''' position, because Msg13 to Msg15 appear earlier in the source.
    ''' </summary>
    Public Property SetUpRENLABEXMsg4() As String
        Get
            Return Me.m_setUpRENLABEXMsg4
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXMsg4 = value
        End Set
    End Property

    Public Property SetUpRENLABEXMsg5() As String
        Get
            Return Me.m_setUpRENLABEXMsg5
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXMsg5 = value
        End Set
    End Property

    Public Property SetUpRENLABEXMsg6() As String
        Get
            Return Me.m_setUpRENLABEXMsg6
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXMsg6 = value
        End Set
    End Property

    Public Property SetUpRENLABEXMsg7() As String
        Get
            Return Me.m_setUpRENLABEXMsg7
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXMsg7 = value
        End Set
    End Property

    Public Property SetUpRENLABEXMsg8() As String
        Get
            Return Me.m_setUpRENLABEXMsg8
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXMsg8 = value
        End Set
    End Property

    Public Property SetUpRENLABEXMsg9() As String
        Get
            Return Me.m_setUpRENLABEXMsg9
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXMsg9 = value
        End Set
    End Property

    Public Property SetUpRENLABEXMsg10() As String
        Get
            Return Me.m_setUpRENLABEXMsg10
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXMsg10 = value
        End Set
    End Property

    Public Property SetUpRENLABEXMsg11() As String
        Get
            Return Me.m_setUpRENLABEXMsg11
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXMsg11 = value
        End Set
    End Property

    Public Property SetUpRENLABEXMsg12() As String
        Get
            Return Me.m_setUpRENLABEXMsg12
        End Get
        Set(ByVal value As String)
            Me.m_setUpRENLABEXMsg12 = value
        End Set
    End Property

    ''' <summary>
    ''' SetUpDTMcboSelect is kept apart from the twelve SetUpDTMcboCollection entries that
    ''' follow. The number of collection entries is fixed by these properties.
    ''' </summary>
    Public Property SetUpDTMcboSelect() As String
        Get
            Return Me.m_setUpDTMcboSelect
        End Get
        Set(ByVal value As String)
            Me.m_setUpDTMcboSelect = value
        End Set
    End Property

    ''' <summary>
    ''' SetUpDTMcboCollection1 starts the twelve collection entries. Together with
    ''' SetUpDTMcboSelect, that makes thirteen separate captions to translate in this group.
    ''' </summary>
    Public Property SetUpDTMcboCollection1() As String
        Get
            Return Me.m_setUpDTMcboCollection1
        End Get
        Set(ByVal value As String)
            Me.m_setUpDTMcboCollection1 = value
        End Set
    End Property

    Public Property SetUpDTMcboCollection2() As String
        Get
            Return Me.m_setUpDTMcboCollection2
        End Get
        Set(ByVal value As String)
            Me.m_setUpDTMcboCollection2 = value
        End Set
    End Property

    Public Property SetUpDTMcboCollection3() As String
        Get
            Return Me.m_setUpDTMcboCollection3
        End Get
        Set(ByVal value As String)
            Me.m_setUpDTMcboCollection3 = value
        End Set
    End Property

    Public Property SetUpDTMcboCollection4() As String
        Get
            Return Me.m_setUpDTMcboCollection4
        End Get
        Set(ByVal value As String)
            Me.m_setUpDTMcboCollection4 = value
        End Set
    End Property

    Public Property SetUpDTMcboCollection5() As String
        Get
            Return Me.m_setUpDTMcboCollection5
        End Get
        Set(ByVal value As String)
            Me.m_setUpDTMcboCollection5 = value
        End Set
    End Property

    Public Property SetUpDTMcboCollection6() As String
        Get
            Return Me.m_setUpDTMcboCollection6
        End Get
        Set(ByVal value As String)
            Me.m_setUpDTMcboCollection6 = value
        End Set
    End Property

    Public Property SetUpDTMcboCollection7() As String
        Get
            Return Me.m_setUpDTMcboCollection7
        End Get
        Set(ByVal value As String)
            Me.m_setUpDTMcboCollection7 = value
        End Set
    End Property

    Public Property SetUpDTMcboCollection8() As String
        Get
            Return Me.m_setUpDTMcboCollection8
        End Get
        Set(ByVal value As String)
            Me.m_setUpDTMcboCollection8 = value
        End Set
    End Property

    Public Property SetUpDTMcboCollection9() As String
        Get
            Return Me.m_setUpDTMcboCollection9
        End Get
        Set(ByVal value As String)
            Me.m_setUpDTMcboCollection9 = value
        End Set
    End Property

    Public Property SetUpDTMcboCollection10() As String
        Get
            Return Me.m_setUpDTMcboCollection10
        End Get
        Set(ByVal value As String)
            Me.m_setUpDTMcboCollection10 = value
        End Set
    End Property

    Public Property SetUpDTMcboCollection11() As String
        Get
            Return Me.m_setUpDTMcboCollection11
        End Get
        Set(ByVal value As String)
            Me.m_setUpDTMcboCollection11 = value
        End Set
    End Property

    Public Property SetUpDTMcboCollection12() As String
        Get
            Return Me.m_setUpDTMcboCollection12
        End Get
        Set(ByVal value As String)
            Me.m_setUpDTMcboCollection12 = value
        End Set
    End Property

    ''' <summary>
    ''' The prefix here is SetupSurvey with a lower-case u. Because case is ignored,
    ''' SetUpSurveyCmdCancel refers to this same property.
    ''' </summary>
    Public Property SetupSurveyCmdCancel() As String
        Get
            Return Me.m_setupSurveyCmdCancel
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyCmdCancel = value
        End Set
    End Property

    ''' <summary>
    ''' SetupSurveyBtnSet reads only m_setupSurveyBtnSet. It has no link to SetUpDTMbtnSet, even
    ''' though both name a Set button.
    ''' </summary>
    Public Property SetupSurveyBtnSet() As String
        Get
            Return Me.m_setupSurveyBtnSet
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyBtnSet = value
        End Set
    End Property

    ''' <summary>
    ''' SetupSurveyBtnTime holds button text only. No time value is stored or read by this property.
    ''' </summary>
    Public Property SetupSurveyBtnTime() As String
        Get
            Return Me.m_setupSurveyBtnTime
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyBtnTime = value
        End Set
    End Property

    ''' <summary>
    ''' The SetupSurvey labels appear as 1, 2, 7, 6, 8, 9, 11, mixed in with the two time
    ''' labels. They are not a contiguous range.
    ''' </summary>
    Public Property SetupSurveyLabel1() As String
        Get
            Return Me.m_setupSurveyLabel1
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyLabel1 = value
        End Set
    End Property

    Public Property SetupSurveyLabel2() As String
        Get
            Return Me.m_setupSurveyLabel2
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyLabel2 = value
        End Set
    End Property

    ''' <summary>
    ''' SetupSurveyLblTimeNow and SetupSurveyLblLoggerTime are two separate time captions. Setting
    ''' one leaves the other unchanged, and neither holds an actual time.
    ''' </summary>
    Public Property SetupSurveyLblTimeNow() As String
        Get
            Return Me.m_setupSurveyLblTimeNow
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyLblTimeNow = value
        End Set
    End Property

    Public Property SetupSurveyLabel7() As String
        Get
            Return Me.m_setupSurveyLabel7
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyLabel7 = value
        End Set
    End Property

    Public Property SetupSurveyLabel6() As String
        Get
            Return Me.m_setupSurveyLabel6
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyLabel6 = value
        End Set
    End Property

    Public Property SetupSurveyLabel8() As String
        Get
            Return Me.m_setupSurveyLabel8
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyLabel8 = value
        End Set
    End Property

    Public Property SetupSurveyLabel9() As String
        Get
            Return Me.m_setupSurveyLabel9
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyLabel9 = value
        End Set
    End Property

    ''' <summary>
    ''' SetupSurveyLblLoggerTime sits between SetupSurveyLabel9 and SetupSurveyLabel11. Its position
    ''' in the list has no effect on what it returns.
    ''' </summary>
    Public Property SetupSurveyLblLoggerTime() As String
        Get
            Return Me.m_setupSurveyLblLoggerTime
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyLblLoggerTime = value
        End Set
    End Property

    Public Property SetupSurveyLabel11() As String
        Get
            Return Me.m_setupSurveyLabel11
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyLabel11 = value
        End Set
    End Property

    ''' <summary>
    ''' SetupSurveyText is separate from SetupSurveyLabel1 and the other survey labels. Setting one
    ''' caption changes only that caption.
    ''' </summary>
    Public Property SetupSurveyText() As String
        Get
            Return Me.m_setupSurveyText
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyText = value
        End Set
    End Property

    ''' <summary>
    ''' SetupSurveyMsg1 to SetupSurveyMsg8 run without gaps, unlike the SetUpRENLABEX messages.
    ''' </summary>
    Public Property SetupSurveyMsg1() As String
        Get
            Return Me.m_setupSurveyMsg1
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyMsg1 = value
        End Set
    End Property

    Public Property SetupSurveyMsg2() As String
        Get
            Return Me.m_setupSurveyMsg2
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyMsg2 = value
        End Set
    End Property

    Public Property SetupSurveyMsg3() As String
        Get
            Return Me.m_setupSurveyMsg3
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyMsg3 = value
        End Set
    End Property

    Public Property SetupSurveyMsg4() As String
        Get
            Return Me.m_setupSurveyMsg4
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyMsg4 = value
        End Set
    End Property

    Public Property SetupSurveyMsg5() As String
        Get
            Return Me.m_setupSurveyMsg5
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyMsg5 = value
        End Set
    End Property

    Public Property SetupSurveyMsg6() As String
        Get
            Return Me.m_setupSurveyMsg6
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyMsg6 = value
        End Set
    End Property

    Public Property SetupSurveyMsg7() As String
        Get
            Return Me.m_setupSurveyMsg7
        End Get
        Set(ByVal value As String)
            Me.m_setupSurveyMsg7 = value
        End Set
    End Property

    Public Property SetupSurveyMsg8() As String
        Get
            Return Me.m_setupSurveyMsg8
        End Get
        Set(ByVal value As String)
            ' SetupSurveyMsg8 ends the message run. For example, a lookup over 1 to 8 finds eight
            ' properties, and Msg9 would need a new property and field.
            Me.m_setupSurveyMsg8 = value
        End Set
    End Property

End Class
