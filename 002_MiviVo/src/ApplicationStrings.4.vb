' Holds user-interface text as public read-write String properties on a partial class that derives
' from Language, so an instance can be passed wherever a Language is expected. Each property is a
' plain pass-through to its own private backing field: a caller assigns the text through the
' setter and later reads it back through the getter, and the class does no lookup, formatting,
' fallback or validation. No property reads or writes another property's field, so values can be
' assigned in any order and any subset can be left unassigned. The properties are instance
' members, so two ApplicationStrings objects keep separate copies of every value.
Imports GarviFen

Partial Public Class ApplicationStrings
    Inherits Language

    ''' <summary>
    ''' The two Cmnu-prefixed properties hold the FTP menu text. Like every property in this class,
    ''' the getter returns exactly the reference last given to the setter. For example, assigning
    ''' "Download" and then Nothing makes later reads return Nothing, and an empty string stays
    ''' empty instead of being replaced by a default.
    ''' </summary>
    Public Property CmnuFTPServerDownload() As String
        Get
            ' Returns the field as it stands, with no null check, so a caller that concatenates or
            ' measures this value must handle Nothing itself if the property may never have been
            ' assigned.
            Return Me.m_cmnuFTPServerDownload
        End Get
        Set(ByVal value As String)
            ' Stores the value unchanged and raises no change notification. Anything that copied
            ' the earlier string, such as a caption already set from it, keeps the old text until
            ' it reads this property again.
            Me.m_cmnuFTPServerDownload = value
        End Set
    End Property
    ''' <summary>
    ''' Independent of CmnuFTPServerDownload: setting one of the pair never alters the other, so
    ''' both must be assigned for both menu entries to have text.
    ''' </summary>
    Public Property CmnuFTPNewServer() As String
        Get
            Return Me.m_cmnuFTPNewServer
        End Get
        Set(ByVal value As String)
            Me.m_cmnuFTPNewServer = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the error text exactly as given. The class substitutes no placeholders and adds no
    ''' prefix, so any details a caller wants to show must be appended or formatted by that caller
    ''' after reading this value.
    ''' </summary>
    Public Property ErrorMsg() As String
        Get
            ' No caching or transformation happens on read, so consecutive reads without an
            ' intervening set return the same reference.
            Return Me.m_errorMsg
        End Get
        Set(ByVal value As String)
            Me.m_errorMsg = value
        End Set
    End Property
    ''' <summary>
    ''' Msg1 through Msg33 form a numbered message group. The number is only part of each property
    ''' name: no indexer, array or lookup method in the class maps an integer to these properties,
    ''' so code that picks a message by number must name the property directly.
    ''' </summary>
    Public Property Msg1() As String
        Get
            Return Me.m_msg1
        End Get
        Set(ByVal value As String)
            ' Overwriting replaces the whole string, and the previous value is not kept anywhere
            ' in this class, so reverting means assigning the old text again.
            Me.m_msg1 = value
        End Set
    End Property
    Public Property Msg2() As String
        Get
            Return Me.m_msg2
        End Get
        Set(ByVal value As String)
            Me.m_msg2 = value
        End Set
    End Property
    Public Property Msg3() As String
        Get
            Return Me.m_msg3
        End Get
        Set(ByVal value As String)
            Me.m_msg3 = value
        End Set
    End Property
    ''' <summary>
    ''' Each numbered message has its own backing field. Assigning Msg5 leaves Msg6 and every other
    ''' message untouched, so filling the group one property at a time cannot clobber a neighbour.
    ''' </summary>
    Public Property Msg5() As String
        Get
            Return Me.m_msg5
        End Get
        Set(ByVal value As String)
            Me.m_msg5 = value
        End Set
    End Property
    Public Property Msg6() As String
        Get
            Return Me.m_msg6
        End Get
        Set(ByVal value As String)
            Me.m_msg6 = value
        End Set
    End Property
    Public Property Msg7() As String
        Get
            Return Me.m_msg7
        End Get
        Set(ByVal value As String)
            Me.m_msg7 = value
        End Set
    End Property
    Public Property Msg8() As String
        Get
            Return Me.m_msg8
        End Get
        Set(ByVal value As String)
            Me.m_msg8 = value
        End Set
    End Property
    Public Property Msg9() As String
        Get
            Return Me.m_msg9
        End Get
        Set(ByVal value As String)
            Me.m_msg9 = value
        End Set
    End Property
    Public Property Msg10() As String
        Get
            Return Me.m_msg10
        End Get
        Set(ByVal value As String)
            Me.m_msg10 = value
        End Set
    End Property
    Public Property Msg11() As String
        Get
            Return Me.m_msg11
        End Get
        Set(ByVal value As String)
            Me.m_msg11 = value
        End Set
    End Property
    Public Property Msg12() As String
        Get
            Return Me.m_msg12
        End Get
        Set(ByVal value As String)
            Me.m_msg12 = value
        End Set
    End Property
    Public Property Msg13() As String
        Get
            Return Me.m_msg13
        End Get
        Set(ByVal value As String)
            Me.m_msg13 = value
        End Set
    End Property
    Public Property Msg14() As String
        Get
            Return Me.m_msg14
        End Get
        Set(ByVal value As String)
            Me.m_msg14 = value
        End Set
    End Property
    ''' <summary>
    ''' The setter does not trim, change case or check length, so leading or trailing spaces and
    ''' line breaks in the assigned text reach every reader unchanged.
    ''' </summary>
    Public Property Msg15() As String
        Get
            Return Me.m_msg15
        End Get
        Set(ByVal value As String)
            Me.m_msg15 = value
        End Set
    End Property
    Public Property Msg16() As String
        Get
            Return Me.m_msg16
        End Get
        Set(ByVal value As String)
            Me.m_msg16 = value
        End Set
    End Property
    Public Property Msg17() As String
        Get
            Return Me.m_msg17
        End Get
        Set(ByVal value As String)
            Me.m_msg17 = value
        End Set
    End Property
    Public Property Msg18() As String
        Get
            Return Me.m_msg18
        End Get
        Set(ByVal value As String)
            Me.m_msg18 = value
        End Set
    End Property
    Public Property Msg19() As String
        Get
            Return Me.m_msg19
        End Get
        Set(ByVal value As String)
            Me.m_msg19 = value
        End Set
    End Property
    Public Property Msg20() As String
        Get
            Return Me.m_msg20
        End Get
        Set(ByVal value As String)
            Me.m_msg20 = value
        End Set
    End Property
    Public Property Msg21() As String
        Get
            Return Me.m_msg21
        End Get
        Set(ByVal value As String)
            Me.m_msg21 = value
        End Set
    End Property
    Public Property Msg22() As String
        Get
            Return Me.m_msg22
        End Get
        Set(ByVal value As String)
            Me.m_msg22 = value
        End Set
    End Property
    Public Property Msg23() As String
        Get
            Return Me.m_msg23
        End Get
        Set(ByVal value As String)
            Me.m_msg23 = value
        End Set
    End Property
    Public Property Msg24() As String
        Get
            Return Me.m_msg24
        End Get
        Set(ByVal value As String)
            Me.m_msg24 = value
        End Set
    End Property
    Public Property Msg25() As String
        Get
            Return Me.m_msg25
        End Get
        Set(ByVal value As String)
            Me.m_msg25 = value
        End Set
    End Property
    Public Property Msg26() As String
        Get
            Return Me.m_msg26
        End Get
        Set(ByVal value As String)
            Me.m_msg26 = value
        End Set
    End Property
    Public Property Msg27() As String
        Get
            Return Me.m_msg27
        End Get
        Set(ByVal value As String)
            Me.m_msg27 = value
        End Set
    End Property
    Public Property Msg28() As String
        Get
            Return Me.m_msg28
        End Get
        Set(ByVal value As String)
            Me.m_msg28 = value
        End Set
    End Property
    Public Property Msg29() As String
        Get
            Return Me.m_msg29
        End Get
        Set(ByVal value As String)
            Me.m_msg29 = value
        End Set
    End Property
    Public Property Msg30() As String
        Get
            Return Me.m_msg30
        End Get
        Set(ByVal value As String)
            Me.m_msg30 = value
        End Set
    End Property
    ''' <summary>
    ''' The later numbered messages follow the same pattern as the earlier ones. A new message in
    ''' this group needs both a property and a matching backing field, because each getter and
    ''' setter names its field explicitly.
    ''' </summary>
    Public Property Msg31() As String
        Get
            Return Me.m_msg31
        End Get
        Set(ByVal value As String)
            Me.m_msg31 = value
        End Set
    End Property
    Public Property Msg32() As String
        Get
            Return Me.m_msg32
        End Get
        Set(ByVal value As String)
            Me.m_msg32 = value
        End Set
    End Property
    Public Property Msg33() As String
        Get
            Return Me.m_msg33
        End Get
        Set(ByVal value As String)
            Me.m_msg33 = value
        End Set
    End Property
    ''' <summary>
    ''' MsgFTP1 through MsgFTP12 form a separate FTP message group. Assigning one of these never
    ''' affects the same-numbered general message, so MsgFTP3 and Msg3 hold unrelated values.
    ''' </summary>
    Public Property MsgFTP1() As String
        Get
            ' Returns whatever was last stored, or the field's initial content if the setter has
            ' never run for this instance.
            Return Me.m_msgFTP1
        End Get
        Set(ByVal value As String)
            Me.m_msgFTP1 = value
        End Set
    End Property
    Public Property MsgFTP2() As String
        Get
            Return Me.m_msgFTP2
        End Get
        Set(ByVal value As String)
            Me.m_msgFTP2 = value
        End Set
    End Property
    Public Property MsgFTP3() As String
        Get
            Return Me.m_msgFTP3
        End Get
        Set(ByVal value As String)
            Me.m_msgFTP3 = value
        End Set
    End Property
    Public Property MsgFTP4() As String
        Get
            Return Me.m_msgFTP4
        End Get
        Set(ByVal value As String)
            Me.m_msgFTP4 = value
        End Set
    End Property
    Public Property MsgFTP5() As String
        Get
            Return Me.m_msgFTP5
        End Get
        Set(ByVal value As String)
            Me.m_msgFTP5 = value
        End Set
    End Property
    Public Property MsgFTP6() As String
        Get
            Return Me.m_msgFTP6
        End Get
        Set(ByVal value As String)
            Me.m_msgFTP6 = value
        End Set
    End Property
    Public Property MsgFTP7() As String
        Get
            Return Me.m_msgFTP7
        End Get
        Set(ByVal value As String)
            Me.m_msgFTP7 = value
        End Set
    End Property
    Public Property MsgFTP8() As String
        Get
            Return Me.m_msgFTP8
        End Get
        Set(ByVal value As String)
            Me.m_msgFTP8 = value
        End Set
    End Property
    Public Property MsgFTP9() As String
        Get
            Return Me.m_msgFTP9
        End Get
        Set(ByVal value As String)
            Me.m_msgFTP9 = value
        End Set
    End Property
    Public Property MsgFTP10() As String
        Get
            Return Me.m_msgFTP10
        End Get
        Set(ByVal value As String)
            Me.m_msgFTP10 = value
        End Set
    End Property
    Public Property MsgFTP11() As String
        Get
            Return Me.m_msgFTP11
        End Get
        Set(ByVal value As String)
            Me.m_msgFTP11 = value
        End Set
    End Property
    Public Property MsgFTP12() As String
        Get
            Return Me.m_msgFTP12
        End Get
        Set(ByVal value As String)
            Me.m_msgFTP12 = value
        End Set
    End Property
    ''' <summary>
    ''' The Bt-prefixed properties hold the text for one form's title, label, its four buttons and
    ''' its discovery status messages. The class stores each one separately and does not combine
    ''' them.
    ''' </summary>
    Public Property BtFormTitle() As String
        Get
            Return Me.m_btFormTitle
        End Get
        Set(ByVal value As String)
            Me.m_btFormTitle = value
        End Set
    End Property
    Public Property BtLabel1() As String
        Get
            Return Me.m_btLabel1
        End Get
        Set(ByVal value As String)
            Me.m_btLabel1 = value
        End Set
    End Property
    Public Property BtCancelButton() As String
        Get
            Return Me.m_btCancelButton
        End Get
        Set(ByVal value As String)
            Me.m_btCancelButton = value
        End Set
    End Property
    Public Property BtDownloadButton() As String
        Get
            Return Me.m_btDownloadButton
        End Get
        Set(ByVal value As String)
            Me.m_btDownloadButton = value
        End Set
    End Property
    Public Property BtStatusButton() As String
        Get
            Return Me.m_btStatusButton
        End Get
        Set(ByVal value As String)
            Me.m_btStatusButton = value
        End Set
    End Property
    Public Property BtSetupButton() As String
        Get
            Return Me.m_btSetupButton
        End Get
        Set(ByVal value As String)
            Me.m_btSetupButton = value
        End Set
    End Property
    ''' <summary>
    ''' The three BtLabelDiscover properties are distinct stored strings for separate discovery
    ''' states. Choosing which one to show for the current state is up to the caller, because the
    ''' class keeps no state and exposes no method that selects between them.
    ''' </summary>
    Public Property BtLabelDiscoverSearch() As String
        Get
            Return Me.m_btLabelDiscoverSearch
        End Get
        Set(ByVal value As String)
            Me.m_btLabelDiscoverSearch = value
        End Set
    End Property
    Public Property BtLabelDiscoverFound() As String
        Get
            Return Me.m_btLabelDiscoverFound
        End Get
        Set(ByVal value As String)
            Me.m_btLabelDiscoverFound = value
        End Set
    End Property
    ''' <summary>
    ''' This property has no ComPort-prefixed counterpart among the ComPort members below, so code
    ''' written to treat the Bt and ComPort groups symmetrically cannot look up a ComPort version of
    ''' this text.
    ''' </summary>
    Public Property BtLabelDiscoverFoundConnecting() As String
        Get
            Return Me.m_btLabelDiscoverFoundConnecting
        End Get
        Set(ByVal value As String)
            Me.m_btLabelDiscoverFoundConnecting = value
        End Set
    End Property
    ''' <summary>
    ''' The ComPort-prefixed properties mirror the Bt group's title, label, four buttons and first
    ''' two discovery labels under the same suffixes. Each group still has its own fields, so the
    ''' same text must be assigned to both if both forms should show it.
    ''' </summary>
    Public Property ComPortFormTitle() As String
        Get
            Return Me.m_comPortFormTitle
        End Get
        Set(ByVal value As String)
            Me.m_comPortFormTitle = value
        End Set
    End Property
    Public Property ComPortLabel1() As String
        Get
            Return Me.m_comPortLabel1
        End Get
        Set(ByVal value As String)
            Me.m_comPortLabel1 = value
        End Set
    End Property
    ''' <summary>
    ''' Separate from BtCancelButton and from DownloadBtnCancel and DsspBtnCancel further down.
    ''' Changing one cancel caption never changes the others.
    ''' </summary>
    Public Property ComPortCancelButton() As String
        Get
            Return Me.m_comPortCancelButton
        End Get
        Set(ByVal value As String)
            Me.m_comPortCancelButton = value
        End Set
    End Property
    Public Property ComPortDownloadButton() As String
        Get
            Return Me.m_comPortDownloadButton
        End Get
        Set(ByVal value As String)
            Me.m_comPortDownloadButton = value
        End Set
    End Property
    Public Property ComPortStatusButton() As String
        Get
            Return Me.m_comPortStatusButton
        End Get
        Set(ByVal value As String)
            Me.m_comPortStatusButton = value
        End Set
    End Property
    Public Property ComPortSetupButton() As String
        Get
            Return Me.m_comPortSetupButton
        End Get
        Set(ByVal value As String)
            Me.m_comPortSetupButton = value
        End Set
    End Property
    Public Property ComPortLabelDiscoverSearch() As String
        Get
            Return Me.m_comPortLabelDiscoverSearch
        End Get
        Set(ByVal value As String)
            Me.m_comPortLabelDiscoverSearch = value
        End Set
    End Property
    Public Property ComPortLabelDiscoverFound() As String
        Get
            Return Me.m_comPortLabelDiscoverFound
        End Get
        Set(ByVal value As String)
            Me.m_comPortLabelDiscoverFound = value
        End Set
    End Property
    ''' <summary>
    ''' The DownloadBtn properties hold four button captions. Nothing here enables, disables or
    ''' swaps them, and the class only supplies whatever text was last assigned.
    ''' </summary>
    Public Property DownloadBtnCancel() As String
        Get
            Return Me.m_downloadBtnCancel
        End Get
        Set(ByVal value As String)
            Me.m_downloadBtnCancel = value
        End Set
    End Property
    Public Property DownloadBtnBack() As String
        Get
            Return Me.m_downloadBtnBack
        End Get
        Set(ByVal value As String)
            Me.m_downloadBtnBack = value
        End Set
    End Property
    Public Property DownloadBtnNext() As String
        Get
            Return Me.m_downloadBtnNext
        End Get
        Set(ByVal value As String)
            Me.m_downloadBtnNext = value
        End Set
    End Property
    Public Property DownloadBtnFinish() As String
        Get
            Return Me.m_downloadBtnFinish
        End Get
        Set(ByVal value As String)
            Me.m_downloadBtnFinish = value
        End Set
    End Property
    ''' <summary>
    ''' The Label properties and the matching Txt properties under DownloadLabelLocation and
    ''' DownloadLabelNotes are separate values for the same two subjects. Assigning one of a Label
    ''' and Txt pair does not fill in the other.
    ''' </summary>
    Public Property DownloadLabelLocation() As String
        Get
            Return Me.m_downloadLabelLocation
        End Get
        Set(ByVal value As String)
            Me.m_downloadLabelLocation = value
        End Set
    End Property
    Public Property DownloadLabelNotes() As String
        Get
            Return Me.m_downloadLabelNotes
        End Get
        Set(ByVal value As String)
            Me.m_downloadLabelNotes = value
        End Set
    End Property
    Public Property DownloadTxtLocation() As String
        Get
            Return Me.m_downloadTxtLocation
        End Get
        Set(ByVal value As String)
            Me.m_downloadTxtLocation = value
        End Set
    End Property
    Public Property DownloadTxtNotes() As String
        Get
            Return Me.m_downloadTxtNotes
        End Get
        Set(ByVal value As String)
            Me.m_downloadTxtNotes = value
        End Set
    End Property
    ''' <summary>
    ''' DownloadTxtVoltage is a plain String. Nothing in the class parses it as a number, so a
    ''' stored value is returned as text even if it does not read as a voltage.
    ''' </summary>
    Public Property DownloadTxtVoltage() As String
        Get
            Return Me.m_downloadTxtVoltage
        End Get
        Set(ByVal value As String)
            Me.m_downloadTxtVoltage = value
        End Set
    End Property
    ''' <summary>
    ''' The six DownloadCboLoadType properties are independent strings. Their order in this class
    ''' does not fix any list order, so code that builds a list from them decides the sequence, and
    ''' any index it saves refers to that order rather than to anything defined here.
    ''' </summary>
    Public Property DownloadCboLoadTypeOffice() As String
        Get
            Return Me.m_downloadCboLoadTypeOffice
        End Get
        Set(ByVal value As String)
            Me.m_downloadCboLoadTypeOffice = value
        End Set
    End Property
    Public Property DownloadCboLoadTypeFactory() As String
        Get
            Return Me.m_downloadCboLoadTypeFactory
        End Get
        Set(ByVal value As String)
            Me.m_downloadCboLoadTypeFactory = value
        End Set
    End Property
    Public Property DownloadCboLoadTypeRefrigeration() As String
        Get
            Return Me.m_downloadCboLoadTypeRefrigeration
        End Get
        Set(ByVal value As String)
            Me.m_downloadCboLoadTypeRefrigeration = value
        End Set
    End Property
    Public Property DownloadCboLoadTypeDomestic() As String
        Get
            Return Me.m_downloadCboLoadTypeDomestic
        End Get
        Set(ByVal value As String)
            Me.m_downloadCboLoadTypeDomestic = value
        End Set
    End Property
    Public Property DownloadCboLoadTypeHeating() As String
        Get
            Return Me.m_downloadCboLoadTypeHeating
        End Get
        Set(ByVal value As String)
            Me.m_downloadCboLoadTypeHeating = value
        End Set
    End Property
    Public Property DownloadCboLoadTypeLighting() As String
        Get
            Return Me.m_downloadCboLoadTypeLighting
        End Get
        Set(ByVal value As String)
            Me.m_downloadCboLoadTypeLighting = value
        End Set
    End Property
    ''' <summary>
    ''' Stored like every other value. Deciding when this text should appear instead of a list of
    ''' items happens outside this class, which holds no item count.
    ''' </summary>
    Public Property DownloadNoneAvailable() As String
        Get
            Return Me.m_downloadNoneAvailable
        End Get
        Set(ByVal value As String)
            Me.m_downloadNoneAvailable = value
        End Set
    End Property
    ''' <summary>
    ''' The DownloadStep Descrip and Note properties carry a step number only in their names. The
    ''' numbers need not be contiguous and the class does not tie a Descrip to the Note with the
    ''' same number, so a caller showing step 5 must read both DownloadStepDescrip5 and
    ''' DownloadStepNote5 itself.
    ''' </summary>
    Public Property DownloadStepDescrip1() As String
        Get
            Return Me.m_downloadStepDescrip1
        End Get
        Set(ByVal value As String)
            Me.m_downloadStepDescrip1 = value
        End Set
    End Property
    Public Property DownloadStepNote1() As String
        Get
            Return Me.m_downloadStepNote1
        End Get
        Set(ByVal value As String)
            Me.m_downloadStepNote1 = value
        End Set
    End Property
    Public Property DownloadStepDescrip3() As String
        Get
            Return Me.m_downloadStepDescrip3
        End Get
        Set(ByVal value As String)
            Me.m_downloadStepDescrip3 = value
        End Set
    End Property
    Public Property DownloadStepDescrip5() As String
        Get
            Return Me.m_downloadStepDescrip5
        End Get
        Set(ByVal value As String)
            Me.m_downloadStepDescrip5 = value
        End Set
    End Property
    Public Property DownloadStepNote5() As String
        Get
            Return Me.m_downloadStepNote5
        End Get
        Set(ByVal value As String)
            Me.m_downloadStepNote5 = value
        End Set
    End Property
    Public Property DownloadStepDescrip6() As String
        Get
            Return Me.m_downloadStepDescrip6
        End Get
        Set(ByVal value As String)
            Me.m_downloadStepDescrip6 = value
        End Set
    End Property
    Public Property DownloadStepNote6() As String
        Get
            Return Me.m_downloadStepNote6
        End Get
        Set(ByVal value As String)
            Me.m_downloadStepNote6 = value
        End Set
    End Property
    ''' <summary>
    ''' Step 8 has both a Descrip and a Note property, as do steps 1, 5 and 6, while steps 3 and 9
    ''' have only a Descrip. A caller that always reads both for every step cannot rely on a Note
    ''' existing for each number.
    ''' </summary>
    Public Property DownloadStepDescrip8() As String
        Get
            Return Me.m_downloadStepDescrip8
        End Get
        Set(ByVal value As String)
            Me.m_downloadStepDescrip8 = value
        End Set
    End Property
    Public Property DownloadStepNote8() As String
        Get
            Return Me.m_downloadStepNote8
        End Get
        Set(ByVal value As String)
            Me.m_downloadStepNote8 = value
        End Set
    End Property

    Public Property DownloadStepDescrip9() As String
        Get
            Return Me.m_downloadStepDescrip9
        End Get
        Set(ByVal value As String)
            Me.m_downloadStepDescrip9 = value
        End Set
    End Property

    ''' <summary>
    ''' The DownloadHelpCase properties are named as a case number followed by a text number. The
    ''' class groups them by name only: it has no method returning all texts for a case, so a caller
    ''' shows case 4's four texts by reading DownloadHelpCase4Text1 to DownloadHelpCase4Text4 in
    ''' turn.
    ''' </summary>
    Public Property DownloadHelpCase1Text1() As String
        Get
            Return Me.m_downloadHelpCase1Text1
        End Get
        Set(ByVal value As String)
            Me.m_downloadHelpCase1Text1 = value
        End Set
    End Property
    Public Property DownloadHelpCase1Text2() As String
        Get
            Return Me.m_downloadHelpCase1Text2
        End Get
        Set(ByVal value As String)
            Me.m_downloadHelpCase1Text2 = value
        End Set
    End Property
    Public Property DownloadHelpCase1Text3() As String
        Get
            Return Me.m_downloadHelpCase1Text3
        End Get
        Set(ByVal value As String)
            Me.m_downloadHelpCase1Text3 = value
        End Set
    End Property
    Public Property DownloadHelpCase3Text1() As String
        Get
            Return Me.m_downloadHelpCase3Text1
        End Get
        Set(ByVal value As String)
            Me.m_downloadHelpCase3Text1 = value
        End Set
    End Property
    Public Property DownloadHelpCase3Text2() As String
        Get
            Return Me.m_downloadHelpCase3Text2
        End Get
        Set(ByVal value As String)
            Me.m_downloadHelpCase3Text2 = value
        End Set
    End Property
    ''' <summary>
    ''' Case 4 has four text properties, cases 1 and 5 have three, and cases 3, 6 and 7 have two.
    ''' Code that loops a fixed number of texts per case has to match these counts.
    ''' </summary>
    Public Property DownloadHelpCase4Text1() As String
        Get
            Return Me.m_downloadHelpCase4Text1
        End Get
        Set(ByVal value As String)
            Me.m_downloadHelpCase4Text1 = value
        End Set
    End Property
    Public Property DownloadHelpCase4Text2() As String
        Get
            Return Me.m_downloadHelpCase4Text2
        End Get
        Set(ByVal value As String)
            Me.m_downloadHelpCase4Text2 = value
        End Set
    End Property
    Public Property DownloadHelpCase4Text3() As String
        Get
            Return Me.m_downloadHelpCase4Text3
        End Get
        Set(ByVal value As String)
            Me.m_downloadHelpCase4Text3 = value
        End Set
    End Property
    Public Property DownloadHelpCase4Text4() As String
        Get
            Return Me.m_downloadHelpCase4Text4
        End Get
        Set(ByVal value As String)
            Me.m_downloadHelpCase4Text4 = value
        End Set
    End Property
    Public Property DownloadHelpCase5Text1() As String
        Get
            Return Me.m_downloadHelpCase5Text1
        End Get
        Set(ByVal value As String)
            Me.m_downloadHelpCase5Text1 = value
        End Set
    End Property
    Public Property DownloadHelpCase5Text2() As String
        Get
            Return Me.m_downloadHelpCase5Text2
        End Get
        Set(ByVal value As String)
            Me.m_downloadHelpCase5Text2 = value
        End Set
    End Property
    Public Property DownloadHelpCase5Text3() As String
        Get
            Return Me.m_downloadHelpCase5Text3
        End Get
        Set(ByVal value As String)
            Me.m_downloadHelpCase5Text3 = value
        End Set
    End Property
    Public Property DownloadHelpCase6Text1() As String
        Get
            Return Me.m_downloadHelpCase6Text1
        End Get
        Set(ByVal value As String)
            Me.m_downloadHelpCase6Text1 = value
        End Set
    End Property
    Public Property DownloadHelpCase6Text2() As String
        Get
            Return Me.m_downloadHelpCase6Text2
        End Get
        Set(ByVal value As String)
            Me.m_downloadHelpCase6Text2 = value
        End Set
    End Property
    Public Property DownloadHelpCase6Text3() As String
        Get
            Return Me.m_downloadHelpCase6Text3
        End Get
        Set(ByVal value As String)
            Me.m_downloadHelpCase6Text3 = value
        End Set
    End Property
    Public Property DownloadHelpCase7Text1() As String
        Get
            Return Me.m_downloadHelpCase7Text1
        End Get
        Set(ByVal value As String)
            Me.m_downloadHelpCase7Text1 = value
        End Set
    End Property
    Public Property DownloadHelpCase7Text2() As String
        Get
            Return Me.m_downloadHelpCase7Text2
        End Get
        Set(ByVal value As String)
            Me.m_downloadHelpCase7Text2 = value
        End Set
    End Property
    ''' <summary>
    ''' The Df-prefixed properties hold one form's title, labels, option captions, step labels and
    ''' messages. They keep no link to the Download or DspMax groups even where a suffix such as
    ''' LblNotes or ChkBoxView repeats.
    ''' </summary>
    Public Property DfTitle() As String
        Get
            Return Me.m_dfTitle
        End Get
        Set(ByVal value As String)
            Me.m_dfTitle = value
        End Set
    End Property
    Public Property DfChkBoxView() As String
        Get
            Return Me.m_dfChkBoxView
        End Get
        Set(ByVal value As String)
            Me.m_dfChkBoxView = value
        End Set
    End Property
    Public Property DfLblDescription() As String
        Get
            Return Me.m_dfLblDescription
        End Get
        Set(ByVal value As String)
            Me.m_dfLblDescription = value
        End Set
    End Property
    Public Property DfLblStep() As String
        Get
            Return Me.m_dfLblStep
        End Get
        Set(ByVal value As String)
            Me.m_dfLblStep = value
        End Set
    End Property
    Public Property DfLblNotes() As String
        Get
            Return Me.m_dfLblNotes
        End Get
        Set(ByVal value As String)
            Me.m_dfLblNotes = value
        End Set
    End Property
    ''' <summary>
    ''' The two CT option captions are independent strings. Whether the options exclude each other
    ''' is decided by whatever control shows them, not by this class, which stores text only.
    ''' </summary>
    Public Property DfOptExternalCT() As String
        Get
            Return Me.m_dfOptExternalCT
        End Get
        Set(ByVal value As String)
            Me.m_dfOptExternalCT = value
        End Set
    End Property
    Public Property DfOptBuiltInCT() As String
        Get
            Return Me.m_dfOptBuiltInCT
        End Get
        Set(ByVal value As String)
            Me.m_dfOptBuiltInCT = value
        End Set
    End Property
    ''' <summary>
    ''' The four amps and CT labels are separate fields. Assigning DfLblPrimaryAmps does not fill in
    ''' DfLblSecondaryAmps or either CT label.
    ''' </summary>
    Public Property DfLblSecondaryAmps() As String
        Get
            Return Me.m_dfLblSecondaryAmps
        End Get
        Set(ByVal value As String)
            Me.m_dfLblSecondaryAmps = value
        End Set
    End Property
    Public Property DfLblPrimaryAmps() As String
        Get
            Return Me.m_dfLblPrimaryAmps
        End Get
        Set(ByVal value As String)
            Me.m_dfLblPrimaryAmps = value
        End Set
    End Property
    Public Property DfLblSecondaryCT() As String
        Get
            Return Me.m_dfLblSecondaryCT
        End Get
        Set(ByVal value As String)
            Me.m_dfLblSecondaryCT = value
        End Set
    End Property
    Public Property DfLblPrimaryCT() As String
        Get
            Return Me.m_dfLblPrimaryCT
        End Get
        Set(ByVal value As String)
            Me.m_dfLblPrimaryCT = value
        End Set
    End Property
    ''' <summary>
    ''' The phase option captions follow the same pattern as the CT pair: two stored strings with no
    ''' selection state kept here.
    ''' </summary>
    Public Property DfOptThreePhase() As String
        Get
            Return Me.m_dfOptThreePhase
        End Get
        Set(ByVal value As String)
            Me.m_dfOptThreePhase = value
        End Set
    End Property
    Public Property DfOptSinglePhase() As String
        Get
            Return Me.m_dfOptSinglePhase
        End Get
        Set(ByVal value As String)
            Me.m_dfOptSinglePhase = value
        End Set
    End Property
    ''' <summary>
    ''' The DfLabel numbers (5, 3, 1) are part of the names only. Their order in this class has no
    ''' effect on how or where the text is used.
    ''' </summary>
    Public Property DfLabel5() As String
        Get
            Return Me.m_dfLabel5
        End Get
        Set(ByVal value As String)
            Me.m_dfLabel5 = value
        End Set
    End Property
    Public Property DfLabel3() As String
        Get
            Return Me.m_dfLabel3
        End Get
        Set(ByVal value As String)
            Me.m_dfLabel3 = value
        End Set
    End Property
    Public Property DfLabel1() As String
        Get
            Return Me.m_dfLabel1
        End Get
        Set(ByVal value As String)
            Me.m_dfLabel1 = value
        End Set
    End Property
    ''' <summary>
    ''' The DfStepLabel properties are single labels per step. Only steps 4 and 7 also have Descrip
    ''' and Note properties in this group, so a caller filling a full step panel from these values
    ''' has description and note text for those two steps alone.
    ''' </summary>
    Public Property DfStepLabel1() As String
        Get
            Return Me.m_dfStepLabel1
        End Get
        Set(ByVal value As String)
            Me.m_dfStepLabel1 = value
        End Set
    End Property
    Public Property DfStepLabel3() As String
        Get
            Return Me.m_dfStepLabel3
        End Get
        Set(ByVal value As String)
            Me.m_dfStepLabel3 = value
        End Set
    End Property
    Public Property DfStepLabel4() As String
        Get
            Return Me.m_dfStepLabel4
        End Get
        Set(ByVal value As String)
            Me.m_dfStepLabel4 = value
        End Set
    End Property
    Public Property DfStepDescrip4() As String
        Get
            Return Me.m_dfStepDescrip4
        End Get
        Set(ByVal value As String)
            Me.m_dfStepDescrip4 = value
        End Set
    End Property
    Public Property DfStepNote4() As String
        Get
            Return Me.m_dfStepNote4
        End Get
        Set(ByVal value As String)
            Me.m_dfStepNote4 = value
        End Set
    End Property
    Public Property DfStepLabel5() As String
        Get
            Return Me.m_dfStepLabel5
        End Get
        Set(ByVal value As String)
            Me.m_dfStepLabel5 = value
        End Set
    End Property
    Public Property DfStepLabel6() As String
        Get
            Return Me.m_dfStepLabel6
        End Get
        Set(ByVal value As String)
            Me.m_dfStepLabel6 = value
        End Set
    End Property
    Public Property DfStepLabel7() As String
        Get
            Return Me.m_dfStepLabel7
        End Get
        Set(ByVal value As String)
            Me.m_dfStepLabel7 = value
        End Set
    End Property
    Public Property DfStepDescrip7() As String
        Get
            Return Me.m_dfStepDescrip7
        End Get
        Set(ByVal value As String)
            Me.m_dfStepDescrip7 = value
        End Set
    End Property
    Public Property DfStepNote7() As String
        Get
            Return Me.m_dfStepNote7
        End Get
        Set(ByVal value As String)
            Me.m_dfStepNote7 = value
        End Set
    End Property
    Public Property DfStepLabel8() As String
        Get
            Return Me.m_dfStepLabel8
        End Get
        Set(ByVal value As String)
            Me.m_dfStepLabel8 = value
        End Set
    End Property
    ''' <summary>
    ''' DfMsg1 and DfMsg2 are separate from the general Msg1 and Msg2 above. Assigning either pair
    ''' leaves the other unchanged.
    ''' </summary>
    Public Property DfMsg1() As String
        Get
            Return Me.m_dfMsg1
        End Get
        Set(ByVal value As String)
            Me.m_dfMsg1 = value
        End Set
    End Property
    Public Property DfMsg2() As String
        Get
            Return Me.m_dfMsg2
        End Get
        Set(ByVal value As String)
            Me.m_dfMsg2 = value
        End Set
    End Property
    ''' <summary>
    ''' The DspMax-prefixed properties hold text for another form: view checkbox, description, step
    ''' and notes labels, group boxes, per-item labels, a title and step text. Each property is
    ''' again a single stored string with no shared state.
    ''' </summary>
    Public Property DspMaxChkBoxView() As String
        Get
            Return Me.m_dspMaxChkBoxView
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxChkBoxView = value
        End Set
    End Property
    Public Property DspMaxLblDescription() As String
        Get
            Return Me.m_dspMaxLblDescription
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxLblDescription = value
        End Set
    End Property
    Public Property DspMaxLblStep() As String
        Get
            Return Me.m_dspMaxLblStep
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxLblStep = value
        End Set
    End Property
    Public Property DspMaxLblNotes() As String
        Get
            Return Me.m_dspMaxLblNotes
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxLblNotes = value
        End Set
    End Property
    Public Property DspMaxLabel1() As String
        Get
            Return Me.m_dspMaxLabel1
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxLabel1 = value
        End Set
    End Property
    Public Property DspMaxLabel10() As String
        Get
            Return Me.m_dspMaxLabel10
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxLabel10 = value
        End Set
    End Property
    ''' <summary>
    ''' The group box captions are listed as GroupBox2 before GroupBox1. This order affects nothing,
    ''' because each property is reached only by its name.
    ''' </summary>
    Public Property DspMaxGroupBox2() As String
        Get
            Return Me.m_dspMaxGroupBox2
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxGroupBox2 = value
        End Set
    End Property
    Public Property DspMaxLblPF3() As String
        Get
            Return Me.m_dspMaxLblPF3
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxLblPF3 = value
        End Set
    End Property
    Public Property DspMaxLblPF2() As String
        Get
            Return Me.m_dspMaxLblPF2
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxLblPF2 = value
        End Set
    End Property
    Public Property DspMaxLblPF1() As String
        Get
            Return Me.m_dspMaxLblPF1
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxLblPF1 = value
        End Set
    End Property
    Public Property DspMaxLabel7() As String
        Get
            Return Me.m_dspMaxLabel7
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxLabel7 = value
        End Set
    End Property
    Public Property DspMaxLabel8() As String
        Get
            Return Me.m_dspMaxLabel8
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxLabel8 = value
        End Set
    End Property
    Public Property DspMaxLabel9() As String
        Get
            Return Me.m_dspMaxLabel9
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxLabel9 = value
        End Set
    End Property
    Public Property DspMaxLblI3() As String
        Get
            Return Me.m_dspMaxLblI3
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxLblI3 = value
        End Set
    End Property
    Public Property DspMaxLblI2() As String
        Get
            Return Me.m_dspMaxLblI2
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxLblI2 = value
        End Set
    End Property
    Public Property DspMaxLblI1() As String
        Get
            Return Me.m_dspMaxLblI1
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxLblI1 = value
        End Set
    End Property
    Public Property DspMaxGroupBox1() As String
        Get
            Return Me.m_dspMaxGroupBox1
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxGroupBox1 = value
        End Set
    End Property
    Public Property DspMaxLblVoltagePhase() As String
        Get
            Return Me.m_dspMaxLblVoltagePhase
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxLblVoltagePhase = value
        End Set
    End Property
    ''' <summary>
    ''' Caption text only: the class holds no checked state for this checkbox, so reading it says
    ''' nothing about whether the automatic setting is on.
    ''' </summary>
    Public Property DspMaxChkAutoVoltagePhase() As String
        Get
            Return Me.m_dspMaxChkAutoVoltagePhase
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxChkAutoVoltagePhase = value
        End Set
    End Property
    Public Property DspMaxLabel5() As String
        Get
            Return Me.m_dspMaxLabel5
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxLabel5 = value
        End Set
    End Property
    Public Property DspMaxLabel3() As String
        Get
            Return Me.m_dspMaxLabel3
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxLabel3 = value
        End Set
    End Property
    Public Property DspMaxLabel6() As String
        Get
            Return Me.m_dspMaxLabel6
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxLabel6 = value
        End Set
    End Property
    Public Property DspMaxLabel11() As String
        Get
            Return Me.m_dspMaxLabel11
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxLabel11 = value
        End Set
    End Property
    Public Property DspMaxTitle() As String
        Get
            Return Me.m_dspMaxTitle
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxTitle = value
        End Set
    End Property

    ''' <summary>
    ''' DspMaxStep and DspMaxStepOf are separate fragments. The class does not join them with step
    ''' numbers, so any combined step counter text is assembled by the caller from these two values.
    ''' </summary>
    Public Property DspMaxStep() As String
        Get
            Return Me.m_dspMaxStep
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxStep = value
        End Set
    End Property
    Public Property DspMaxStepOf() As String
        Get
            Return Me.m_dspMaxStepOf
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxStepOf = value
        End Set
    End Property
    ''' <summary>
    ''' DspMaxStep1 to DspMaxStep3 are whole per-step texts, distinct from the DspMaxStep fragment
    ''' above. Assigning DspMaxStep never sets DspMaxStep1.
    ''' </summary>
    Public Property DspMaxStep1() As String
        Get
            Return Me.m_dspMaxStep1
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxStep1 = value
        End Set
    End Property
    Public Property DspMaxStep2() As String
        Get
            Return Me.m_dspMaxStep2
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxStep2 = value
        End Set
    End Property
    Public Property DspMaxStep3() As String
        Get
            Return Me.m_dspMaxStep3
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxStep3 = value
        End Set
    End Property
    ''' <summary>
    ''' Only step 4 in this group has both a Descrip and a Note property, following the same
    ''' unlinked pairing as the Df and Download groups.
    ''' </summary>
    Public Property DspMaxStepDescrip4() As String
        Get
            Return Me.m_dspMaxStepDescrip4
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxStepDescrip4 = value
        End Set
    End Property
    Public Property DspMaxStepNote4() As String
        Get
            Return Me.m_dspMaxStepNote4
        End Get
        Set(ByVal value As String)
            Me.m_dspMaxStepNote4 = value
        End Set
    End Property
    ''' <summary>
    ''' The Dssp-prefixed properties hold text for another form, including tariff labels, three
    ''' numbered sets of factor labels, step labels and short fragments. As everywhere in the class,
    ''' each is stored and returned unchanged.
    ''' </summary>
    Public Property DsspChkBoxView() As String
        Get
            Return Me.m_dsspChkBoxView
        End Get
        Set(ByVal value As String)
            Me.m_dsspChkBoxView = value
        End Set
    End Property
    Public Property DsspLblStep() As String
        Get
            Return Me.m_dsspLblStep
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblStep = value
        End Set
    End Property
    Public Property DsspLblNotes() As String
        Get
            Return Me.m_dsspLblNotes
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblNotes = value
        End Set
    End Property
    ''' <summary>
    ''' The three tariff labels are numbered C3, C2, C1 in declaration order. The numbering is part
    ''' of the names only, and each label must be assigned on its own.
    ''' </summary>
    Public Property DsspLblC3Tariff() As String
        Get
            Return Me.m_dsspLblC3Tariff
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblC3Tariff = value
        End Set
    End Property
    Public Property DsspLblC2Tariff() As String
        Get
            Return Me.m_dsspLblC2Tariff
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblC2Tariff = value
        End Set
    End Property
    Public Property DsspLblC1Tariff() As String
        Get
            Return Me.m_dsspLblC1Tariff
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblC1Tariff = value
        End Set
    End Property
    Public Property DsspLabel13() As String
        Get
            Return Me.m_dsspLabel13
        End Get
        Set(ByVal value As String)
            Me.m_dsspLabel13 = value
        End Set
    End Property
    ''' <summary>
    ''' This starts the first of three numbered label sets. Sets 1, 2 and 3 each have exactly five
    ''' members: CO2Factor, MeterFactor, CalVal, UnitPerPulse and PulsePerUnit. A caller that fills
    ''' the sets in a loop over 1 to 3 can rely on all five names existing for each number.
    ''' </summary>
    Public Property DsspLblCO2Factor1() As String
        Get
            Return Me.m_dsspLblCO2Factor1
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblCO2Factor1 = value
        End Set
    End Property
    Public Property DsspLblMeterFactor1() As String
        Get
            Return Me.m_dsspLblMeterFactor1
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblMeterFactor1 = value
        End Set
    End Property
    Public Property DsspLblCalVal1() As String
        Get
            Return Me.m_dsspLblCalVal1
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblCalVal1 = value
        End Set
    End Property
    ''' <summary>
    ''' UnitPerPulse and PulsePerUnit are two independent labels. The class does no unit conversion
    ''' and keeps no relation between them.
    ''' </summary>
    Public Property DsspLblUnitPerPulse1() As String
        Get
            Return Me.m_dsspLblUnitPerPulse1
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblUnitPerPulse1 = value
        End Set
    End Property
    Public Property DsspLblPulsePerUnit1() As String
        Get
            Return Me.m_dsspLblPulsePerUnit1
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblPulsePerUnit1 = value
        End Set
    End Property
    Public Property DsspLabel7() As String
        Get
            Return Me.m_dsspLabel7
        End Get
        Set(ByVal value As String)
            Me.m_dsspLabel7 = value
        End Set
    End Property
    Public Property DsspLabel6() As String
        Get
            Return Me.m_dsspLabel6
        End Get
        Set(ByVal value As String)
            Me.m_dsspLabel6 = value
        End Set
    End Property
    Public Property DsspLabel3() As String
        Get
            Return Me.m_dsspLabel3
        End Get
        Set(ByVal value As String)
            Me.m_dsspLabel3 = value
        End Set
    End Property
    ''' <summary>
    ''' The second factor set, parallel to the first. Its values are stored separately, so set 1 and
    ''' set 2 may hold different text for the same kind of label.
    ''' </summary>
    Public Property DsspLblCO2Factor2() As String
        Get
            Return Me.m_dsspLblCO2Factor2
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblCO2Factor2 = value
        End Set
    End Property
    Public Property DsspLblMeterFactor2() As String
        Get
            Return Me.m_dsspLblMeterFactor2
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblMeterFactor2 = value
        End Set
    End Property
    Public Property DsspLblCalVal2() As String
        Get
            Return Me.m_dsspLblCalVal2
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblCalVal2 = value
        End Set
    End Property
    Public Property DsspLblUnitPerPulse2() As String
        Get
            Return Me.m_dsspLblUnitPerPulse2
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblUnitPerPulse2 = value
        End Set
    End Property
    Public Property DsspLblPulsePerUnit2() As String
        Get
            Return Me.m_dsspLblPulsePerUnit2
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblPulsePerUnit2 = value
        End Set
    End Property
    Public Property DsspLabel12() As String
        Get
            Return Me.m_dsspLabel12
        End Get
        Set(ByVal value As String)
            Me.m_dsspLabel12 = value
        End Set
    End Property
    Public Property DsspLabel14() As String
        Get
            Return Me.m_dsspLabel14
        End Get
        Set(ByVal value As String)
            Me.m_dsspLabel14 = value
        End Set
    End Property
    Public Property DsspLabel1() As String
        Get
            Return Me.m_dsspLabel1
        End Get
        Set(ByVal value As String)
            Me.m_dsspLabel1 = value
        End Set
    End Property
    ''' <summary>
    ''' A separate cancel caption for this form. It is not shared with the other cancel button
    ''' properties.
    ''' </summary>
    Public Property DsspBtnCancel() As String
        Get
            Return Me.m_dsspBtnCancel
        End Get
        Set(ByVal value As String)
            Me.m_dsspBtnCancel = value
        End Set
    End Property
    ''' <summary>
    ''' The third factor set, completing the three parallel sets. Adding a new label kind to one set
    ''' without the others would break any code that relies on the sets matching.
    ''' </summary>
    Public Property DsspLblCO2Factor3() As String
        Get
            Return Me.m_dsspLblCO2Factor3
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblCO2Factor3 = value
        End Set
    End Property
    Public Property DsspLblMeterFactor3() As String
        Get
            Return Me.m_dsspLblMeterFactor3
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblMeterFactor3 = value
        End Set
    End Property
    Public Property DsspLblCalVal3() As String
        Get
            Return Me.m_dsspLblCalVal3
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblCalVal3 = value
        End Set
    End Property
    Public Property DsspLblUnitPerPulse3() As String
        Get
            Return Me.m_dsspLblUnitPerPulse3
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblUnitPerPulse3 = value
        End Set
    End Property
    Public Property DsspLblPulsePerUnit3() As String
        Get
            Return Me.m_dsspLblPulsePerUnit3
        End Get
        Set(ByVal value As String)
            Me.m_dsspLblPulsePerUnit3 = value
        End Set
    End Property
    Public Property DsspLabel16() As String
        Get
            Return Me.m_dsspLabel16
        End Get
        Set(ByVal value As String)
            Me.m_dsspLabel16 = value
        End Set
    End Property
    Public Property DsspLabel17() As String
        Get
            Return Me.m_dsspLabel17
        End Get
        Set(ByVal value As String)
            Me.m_dsspLabel17 = value
        End Set
    End Property
    ''' <summary>
    ''' The DsspStepLabel properties run from 1 to 7 without a 2, while DsspStepDescrip exists only
    ''' for steps 4 to 6. A caller that pairs a label with a description per step has a description
    ''' only for those three steps.
    ''' </summary>
    Public Property DsspStepLabel1() As String
        Get
            Return Me.m_dsspStepLabel1
        End Get
        Set(ByVal value As String)
            Me.m_dsspStepLabel1 = value
        End Set
    End Property
    Public Property DsspStepLabel3() As String
        Get
            Return Me.m_dsspStepLabel3
        End Get
        Set(ByVal value As String)
            Me.m_dsspStepLabel3 = value
        End Set
    End Property
    Public Property DsspStepLabel4() As String
        Get
            Return Me.m_dsspStepLabel4
        End Get
        Set(ByVal value As String)
            Me.m_dsspStepLabel4 = value
        End Set
    End Property
    Public Property DsspStepLabel5() As String
        Get
            Return Me.m_dsspStepLabel5
        End Get
        Set(ByVal value As String)
            Me.m_dsspStepLabel5 = value
        End Set
    End Property
    Public Property DsspStepLabel6() As String
        Get
            Return Me.m_dsspStepLabel6
        End Get
        Set(ByVal value As String)
            Me.m_dsspStepLabel6 = value
        End Set
    End Property
    Public Property DsspStepLabel7() As String
        Get
            Return Me.m_dsspStepLabel7
        End Get
        Set(ByVal value As String)
            Me.m_dsspStepLabel7 = value
        End Set
    End Property
    Public Property DsspStepDescrip4() As String
        Get
            Return Me.m_dsspStepDescrip4
        End Get
        Set(ByVal value As String)
            Me.m_dsspStepDescrip4 = value
        End Set
    End Property
    Public Property DsspStepDescrip5() As String
        Get
            Return Me.m_dsspStepDescrip5
        End Get
        Set(ByVal value As String)
            Me.m_dsspStepDescrip5 = value
        End Set
    End Property
    Public Property DsspStepDescrip6() As String
        Get
            Return Me.m_dsspStepDescrip6
        End Get
        Set(ByVal value As String)
            Me.m_dsspStepDescrip6 = value
        End Set
    End Property

    ''' <summary>
    ''' DsspCloseBrace and DsspOpenBrace, and the Calorific, Co2Factor and PulsePer properties
    ''' below, are short stored fragments. The class never concatenates them with each other or with
    ''' the numbered labels, so any composed caption is built by the caller from the values it reads
    ''' here.
    ''' </summary>
    Public Property DsspCloseBrace() As String
        Get
            Return Me.m_dsspCloseBrace
        End Get
        Set(ByVal value As String)
            Me.m_dsspCloseBrace = value
        End Set
    End Property
    Public Property DsspOpenBrace() As String
        Get
            Return Me.m_dsspOpenBrace
        End Get
        Set(ByVal value As String)
            Me.m_dsspOpenBrace = value
        End Set
    End Property
    ''' <summary>
    ''' Like the other fragments, this value is returned exactly as assigned. A caller that appends
    ''' a unit or a bracketed suffix supplies its own spacing, since nothing here adds separators.
    ''' </summary>
    Public Property DsspCalorific() As String
        Get
            Return Me.m_dsspCalorific
        End Get
        Set(ByVal value As String)
            Me.m_dsspCalorific = value
        End Set
    End Property
    Public Property DsspCo2Factor() As String
        Get
            Return Me.m_dsspCo2Factor
        End Get
        Set(ByVal value As String)
            Me.m_dsspCo2Factor = value
        End Set
    End Property
    ''' <summary>
    ''' Last property of the class. It follows the same pass-through pattern and shares no state
    ''' with the numbered PulsePerUnit labels above.
    ''' </summary>
    Public Property DsspPulsePer() As String
        Get
            Return Me.m_dsspPulsePer
        End Get
        Set(ByVal value As String)
            Me.m_dsspPulsePer = value
        End Set
    End Property

End Class
