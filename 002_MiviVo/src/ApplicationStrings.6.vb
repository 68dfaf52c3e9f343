Partial Public Class ApplicationStrings
    Inherits GarviFen.Language

#Region "Various 6"

    ''' <summary>
    ''' Every property in this region follows one pattern. The getter returns the backing field
    ''' unchanged, and the setter stores the incoming text as given. Nothing here trims, checks or
    ''' defaults the text. A Nothing or an empty string passed to a setter is exactly what the next
    ''' get returns, and it reaches whatever caption or message reads it.
    ''' </summary>
    Public Property SetupSurveyMsg9() As String
        Get
            ' No lock guards the field. A string reference is written atomically, so a reader on
            ' another thread gets either the old text or the new text, never a mix of the two.
            ' Setting many properties in turn to switch language is not atomic as a whole, so a
            ' reader in between can see some strings from each language.
            Return m_setupSurveyMsg9
        End Get
        Set(ByVal value As String)
            ' .NET strings are immutable, so the caller cannot alter the stored text after the
            ' set. Only another set replaces it.
            m_setupSurveyMsg9 = value
        End Set
    End Property

    ''' <summary>
    ''' The SetupSurveyMsg properties are declared out of numeric order: 9, 10, 14, 15, then 12 and
    ''' 13. Nothing in this class depends on where a property sits, so find a message by its name
    ''' and not by its place in the list.
    ''' </summary>
    Public Property SetupSurveyMsg10() As String
        Get
            ' Each getter must name the same field that its own setter writes. Every backing field
            ' here is a String, so a Return that named a neighbour such as m_setupSurveyMsg14
            ' would still compile. It would then show the wrong message, with no error at build
            ' time or at run time.
            Return m_setupSurveyMsg10
        End Get
        Set(ByVal value As String)
            ' The setter raises no event and calls nothing else. A caption already copied onto a
            ' form keeps its old text after this assignment, until something reads the property
            ' again and applies the new value.
            m_setupSurveyMsg10 = value
        End Set
    End Property

    ''' <summary>
    ''' Msg14 and Msg15 come before Msg12 and Msg13 here. A new message number can go anywhere in
    ''' the region without affecting the others, provided its property name and field name are not
    ''' already used, ignoring case.
    ''' </summary>
    Public Property SetupSurveyMsg14() As String
        Get
            Return m_setupSurveyMsg14
        End Get
        Set(ByVal value As String)
            m_setupSurveyMsg14 = value
        End Set
    End Property

    ''' <summary>
    ''' The getter and setter are both Public. Any code holding an instance can replace this message
    ''' at any moment, not only the code that first filled it, and the next reader sees the
    ''' replacement.
    ''' </summary>
    Public Property SetupSurveyMsg15() As String
        Get
            Return m_setupSurveyMsg15
        End Get
        Set(ByVal value As String)
            m_setupSurveyMsg15 = value
        End Set
    End Property

    ''' <summary>
    ''' These properties are not declared Overridable. A class that inherits ApplicationStrings
    ''' cannot override how the text is read or stored here. It could only hide a property by
    ''' declaring one with the same name using Shadows.
    ''' </summary>
    Public Property SetupSurveyMsg12() As String
        Get
            Return m_setupSurveyMsg12
        End Get
        Set(ByVal value As String)
            m_setupSurveyMsg12 = value
        End Set
    End Property

    ''' <summary>
    ''' Callers bind to the property name and never to the field. The field behind a property can be
    ''' renamed safely if both the getter and the setter change together. Renaming the property
    ''' itself breaks every caller that uses the old name.
    ''' </summary>
    Public Property SetupSurveyMsg13() As String
        Get
            Return m_setupSurveyMsg13
        End Get
        Set(ByVal value As String)
            m_setupSurveyMsg13 = value
        End Set
    End Property

    Public Property SetupSurveyLabel4() As String
        Get
            Return m_setupSurveyLabel4
        End Get
        Set(ByVal value As String)
            ' ByVal passes the setter a copy of the reference, not a copy of the text. Reassigning
            ' value inside the setter would not change the caller's variable, and the field ends
            ' up holding the same string object the caller passed in.
            m_setupSurveyLabel4 = value
        End Set
    End Property

    ''' <summary>
    ''' This is a separate string from SetupSurveySppChkWrap further down. A translation set here
    ''' does not carry over to that one, so each must be set on its own.
    ''' </summary>
    Public Property SetupSurveyChkWrap() As String
        Get
            Return m_setupSurveyChkWrap
        End Get
        Set(ByVal value As String)
            m_setupSurveyChkWrap = value
        End Set
    End Property

    ''' <summary>
    ''' This holds only the caption text. Setting it has no effect on any checkbox state, because
    ''' the setter does nothing but store the string.
    ''' </summary>
    Public Property SetupSurveyChkUseRENLABEX() As String
        Get
            Return m_setupSurveyChkUseRENLABEX
        End Get
        Set(ByVal value As String)
            m_setupSurveyChkUseRENLABEX = value
        End Set
    End Property

    ''' <summary>
    ''' The five SetupSurveyGroupBox captions, numbered 1 to 5, are separate from the six
    ''' SetupSurveySppGroupBox captions further down. SetupSurveyGroupBox1 and
    ''' SetupSurveySppGroupBox1 use different fields, so the frame titles in each group are set
    ''' independently.
    ''' </summary>
    Public Property SetupSurveyGroupBox1() As String
        Get
            Return m_setupSurveyGroupBox1
        End Get
        Set(ByVal value As String)
            m_setupSurveyGroupBox1 = value
        End Set
    End Property

    Public Property SetupSurveyGroupBox2() As String
        Get
            Return m_setupSurveyGroupBox2
        End Get
        Set(ByVal value As String)
            m_setupSurveyGroupBox2 = value
        End Set
    End Property

    Public Property SetupSurveyGroupBox3() As String
        Get
            Return m_setupSurveyGroupBox3
        End Get
        Set(ByVal value As String)
            m_setupSurveyGroupBox3 = value
        End Set
    End Property

    Public Property SetupSurveyGroupBox4() As String
        Get
            Return m_setupSurveyGroupBox4
        End Get
        Set(ByVal value As String)
            m_setupSurveyGroupBox4 = value
        End Set
    End Property

    ''' <summary>
    ''' SetupSurveyGroupBox5 ends the plain group box series. Numbers 1 to 5 are all present and
    ''' declared in order, which is not true of the Spp group box series below.
    ''' </summary>
    Public Property SetupSurveyGroupBox5() As String
        Get
            Return m_setupSurveyGroupBox5
        End Get
        Set(ByVal value As String)
            m_setupSurveyGroupBox5 = value
        End Set
    End Property

    ''' <summary>
    ''' SetupSurveyInfo1 to SetupSurveyInfo7 have no gap in their numbering and are declared in
    ''' order. Each is a plain string, and none is built by joining the others, so changing one part
    ''' of the info text never changes the rest.
    ''' </summary>
    Public Property SetupSurveyInfo1() As String
        Get
            Return m_setupSurveyInfo1
        End Get
        Set(ByVal value As String)
            m_setupSurveyInfo1 = value
        End Set
    End Property

    Public Property SetupSurveyInfo2() As String
        Get
            Return m_setupSurveyInfo2
        End Get
        Set(ByVal value As String)
            m_setupSurveyInfo2 = value
        End Set
    End Property

    Public Property SetupSurveyInfo3() As String
        Get
            Return m_setupSurveyInfo3
        End Get
        Set(ByVal value As String)
            m_setupSurveyInfo3 = value
        End Set
    End Property

    Public Property SetupSurveyInfo4() As String
        Get
            Return m_setupSurveyInfo4
        End Get
        Set(ByVal value As String)
            m_setupSurveyInfo4 = value
        End Set
    End Property

    Public Property SetupSurveyInfo5() As String
        Get
            Return m_setupSurveyInfo5
        End Get
        Set(ByVal value As String)
            m_setupSurveyInfo5 = value
        End Set
    End Property

    Public Property SetupSurveyInfo6() As String
        Get
            Return m_setupSurveyInfo6
        End Get
        Set(ByVal value As String)
            m_setupSurveyInfo6 = value
        End Set
    End Property

    Public Property SetupSurveyInfo7() As String
        Get
            Return m_setupSurveyInfo7
        End Get
        Set(ByVal value As String)
            ' SetupSurveyInfo7 is the highest info number here. An eighth info text would need its
            ' own new property and field, because nothing in this class holds these texts in a
            ' list or array.
            m_setupSurveyInfo7 = value
        End Set
    End Property

    ''' <summary>
    ''' The SetupSurveySpp strings use their own fields, even where a name matches a plain
    ''' SetupSurvey string such as ChkWrap or Label4. Changing one of a matching pair leaves the
    ''' other untouched.
    ''' </summary>
    Public Property SetupSurveySppCmdCancel() As String
        Get
            Return m_setupSurveySppCmdCancel
        End Get
        Set(ByVal value As String)
            m_setupSurveySppCmdCancel = value
        End Set
    End Property

    ''' <summary>
    ''' SetupSurveySppBtnSet and SetupSurveySppBtnTime are two button captions with separate fields.
    ''' Text set for one button is not used for the other.
    ''' </summary>
    Public Property SetupSurveySppBtnSet() As String
        Get
            Return m_setupSurveySppBtnSet
        End Get
        Set(ByVal value As String)
            m_setupSurveySppBtnSet = value
        End Set
    End Property

    ''' <summary>
    ''' The SetupSurveySppGroupBox captions are declared in the order 2, 1, 6, 4, 3, 5. The numbers
    ''' exist only in the names. No index or array links them, so each one is read and written by
    ''' name alone.
    ''' </summary>
    Public Property SetupSurveySppGroupBox2() As String
        Get
            Return m_setupSurveySppGroupBox2
        End Get
        Set(ByVal value As String)
            m_setupSurveySppGroupBox2 = value
        End Set
    End Property

    Public Property SetupSurveySppGroupBox1() As String
        Get
            Return m_setupSurveySppGroupBox1
        End Get
        Set(ByVal value As String)
            m_setupSurveySppGroupBox1 = value
        End Set
    End Property

    ''' <summary>
    ''' SetupSurveySppLblSurveyEnd holds only the caption text. No end time is stored or worked out
    ''' by this property, so setting it changes nothing about when anything ends.
    ''' </summary>
    Public Property SetupSurveySppLblSurveyEnd() As String
        Get
            Return m_setupSurveySppLblSurveyEnd
        End Get
        Set(ByVal value As String)
            m_setupSurveySppLblSurveyEnd = value
        End Set
    End Property

    Public Property SetupSurveySppGroupBox6() As String
        Get
            Return m_setupSurveySppGroupBox6
        End Get
        Set(ByVal value As String)
            m_setupSurveySppGroupBox6 = value
        End Set
    End Property

    ''' <summary>
    ''' The SetupSurveySppLabel numbers declared here are 2, 4, 6, 7, 8, 9 and 11. No properties
    ''' exist for 1, 3, 5 or 10. Using one of those numbers means adding a new property and field,
    ''' not looking up a position in a list.
    ''' </summary>
    Public Property SetupSurveySppLabel4() As String
        Get
            Return m_setupSurveySppLabel4
        End Get
        Set(ByVal value As String)
            m_setupSurveySppLabel4 = value
        End Set
    End Property

    Public Property SetupSurveySppLabel2() As String
        Get
            Return m_setupSurveySppLabel2
        End Get
        Set(ByVal value As String)
            m_setupSurveySppLabel2 = value
        End Set
    End Property

    Public Property SetupSurveySppChkWrap() As String
        Get
            Return m_setupSurveySppChkWrap
        End Get
        Set(ByVal value As String)
            m_setupSurveySppChkWrap = value
        End Set
    End Property

    ''' <summary>
    ''' Radio button captions 10 down to 1 are independent strings. Nothing here ties their order or
    ''' count to the order of the buttons.
    ''' </summary>
    Public Property SetupSurveySppRadioButton10() As String
        Get
            Return m_setupSurveySppRadioButton10
        End Get
        Set(ByVal value As String)
            m_setupSurveySppRadioButton10 = value
        End Set
    End Property

    Public Property SetupSurveySppRadioButton9() As String
        Get
            Return m_setupSurveySppRadioButton9
        End Get
        Set(ByVal value As String)
            m_setupSurveySppRadioButton9 = value
        End Set
    End Property

    Public Property SetupSurveySppRadioButton8() As String
        Get
            Return m_setupSurveySppRadioButton8
        End Get
        Set(ByVal value As String)
            m_setupSurveySppRadioButton8 = value
        End Set
    End Property

    Public Property SetupSurveySppRadioButton7() As String
        Get
            Return m_setupSurveySppRadioButton7
        End Get
        Set(ByVal value As String)
            m_setupSurveySppRadioButton7 = value
        End Set
    End Property

    Public Property SetupSurveySppRadioButton6() As String
        Get
            Return m_setupSurveySppRadioButton6
        End Get
        Set(ByVal value As String)
            m_setupSurveySppRadioButton6 = value
        End Set
    End Property

    Public Property SetupSurveySppRadioButton5() As String
        Get
            Return m_setupSurveySppRadioButton5
        End Get
        Set(ByVal value As String)
            m_setupSurveySppRadioButton5 = value
        End Set
    End Property

    Public Property SetupSurveySppRadioButton4() As String
        Get
            Return m_setupSurveySppRadioButton4
        End Get
        Set(ByVal value As String)
            m_setupSurveySppRadioButton4 = value
        End Set
    End Property

    Public Property SetupSurveySppRadioButton3() As String
        Get
            Return m_setupSurveySppRadioButton3
        End Get
        Set(ByVal value As String)
            m_setupSurveySppRadioButton3 = value
        End Set
    End Property

    Public Property SetupSurveySppRadioButton2() As String
        Get
            Return m_setupSurveySppRadioButton2
        End Get
        Set(ByVal value As String)
            m_setupSurveySppRadioButton2 = value
        End Set
    End Property

    Public Property SetupSurveySppRadioButton1() As String
        Get
            Return m_setupSurveySppRadioButton1
        End Get
        Set(ByVal value As String)
            m_setupSurveySppRadioButton1 = value
        End Set
    End Property

    Public Property SetupSurveySppGroupBox4() As String
        Get
            Return m_setupSurveySppGroupBox4
        End Get
        Set(ByVal value As String)
            m_setupSurveySppGroupBox4 = value
        End Set
    End Property

    ''' <summary>
    ''' The minutes, hours and days captions are three unit words, each with its own field. Each
    ''' setter stores one fixed string, so no singular or plural form is chosen from a count. A
    ''' translation supplies exactly the text that will be shown.
    ''' </summary>
    Public Property SetupSurveySppLblMinutes() As String
        Get
            Return m_setupSurveySppLblMinutes
        End Get
        Set(ByVal value As String)
            m_setupSurveySppLblMinutes = value
        End Set
    End Property

    Public Property SetupSurveySppLblHours() As String
        Get
            Return m_setupSurveySppLblHours
        End Get
        Set(ByVal value As String)
            m_setupSurveySppLblHours = value
        End Set
    End Property

    Public Property SetupSurveySppLblDays() As String
        Get
            Return m_setupSurveySppLblDays
        End Get
        Set(ByVal value As String)
            m_setupSurveySppLblDays = value
        End Set
    End Property

    Public Property SetupSurveySppLabel6() As String
        Get
            Return m_setupSurveySppLabel6
        End Get
        Set(ByVal value As String)
            m_setupSurveySppLabel6 = value
        End Set
    End Property

    Public Property SetupSurveySppLabel8() As String
        Get
            Return m_setupSurveySppLabel8
        End Get
        Set(ByVal value As String)
            m_setupSurveySppLabel8 = value
        End Set
    End Property

    Public Property SetupSurveySppLabel9() As String
        Get
            Return m_setupSurveySppLabel9
        End Get
        Set(ByVal value As String)
            m_setupSurveySppLabel9 = value
        End Set
    End Property

    Public Property SetupSurveySppGroupBox3() As String
        Get
            Return m_setupSurveySppGroupBox3
        End Get
        Set(ByVal value As String)
            m_setupSurveySppGroupBox3 = value
        End Set
    End Property

    Public Property SetupSurveySppBtnTime() As String
        Get
            Return m_setupSurveySppBtnTime
        End Get
        Set(ByVal value As String)
            m_setupSurveySppBtnTime = value
        End Set
    End Property

    Public Property SetupSurveySppLabel11() As String
        Get
            Return m_setupSurveySppLabel11
        End Get
        Set(ByVal value As String)
            m_setupSurveySppLabel11 = value
        End Set
    End Property

    ''' <summary>
    ''' SetupSurveySppLblLoggerTime and SetupSurveySppLblTimeNow are captions only. Neither property
    ''' reads a clock, so their text stays the same whatever the current time is.
    ''' </summary>
    Public Property SetupSurveySppLblLoggerTime() As String
        Get
            Return m_setupSurveySppLblLoggerTime
        End Get
        Set(ByVal value As String)
            m_setupSurveySppLblLoggerTime = value
        End Set
    End Property

    Public Property SetupSurveySppLabel7() As String
        Get
            Return m_setupSurveySppLabel7
        End Get
        Set(ByVal value As String)
            m_setupSurveySppLabel7 = value
        End Set
    End Property

    Public Property SetupSurveySppLblTimeNow() As String
        Get
            Return m_setupSurveySppLblTimeNow
        End Get
        Set(ByVal value As String)
            m_setupSurveySppLblTimeNow = value
        End Set
    End Property

    ''' <summary>
    ''' SetupSurveySppGroupBox5 is the last Spp group box in the list but not the highest number.
    ''' SetupSurveySppGroupBox6 appears near the top of the Spp series, so a search by position
    ''' would find the wrong one.
    ''' </summary>
    Public Property SetupSurveySppGroupBox5() As String
        Get
            Return m_setupSurveySppGroupBox5
        End Get
        Set(ByVal value As String)
            m_setupSurveySppGroupBox5 = value
        End Set
    End Property

    ''' <summary>
    ''' SetupSurveySppText is separate from StartupText, StatusText, StatusTextPulse and
    ''' StatusSPMaxText. Each Text property in this region keeps its own field, and setting one
    ''' leaves the others as they were.
    ''' </summary>
    Public Property SetupSurveySppText() As String
        Get
            Return m_setupSurveySppText
        End Get
        Set(ByVal value As String)
            m_setupSurveySppText = value
        End Set
    End Property

    ''' <summary>
    ''' SetupSurveySppMsg1 to SetupSurveySppMsg14 have no gap in their numbering and are declared in
    ''' order. They are separate from the SetupSurveyMsg numbers above, so SetupSurveySppMsg9 and
    ''' SetupSurveyMsg9 can hold entirely different texts.
    ''' </summary>
    Public Property SetupSurveySppMsg1() As String
        Get
            Return m_setupSurveySppMsg1
        End Get
        Set(ByVal value As String)
            m_setupSurveySppMsg1 = value
        End Set
    End Property

    Public Property SetupSurveySppMsg2() As String
        Get
            Return m_setupSurveySppMsg2
        End Get
        Set(ByVal value As String)
            m_setupSurveySppMsg2 = value
        End Set
    End Property

    Public Property SetupSurveySppMsg3() As String
        Get
            Return m_setupSurveySppMsg3
        End Get
        Set(ByVal value As String)
            m_setupSurveySppMsg3 = value
        End Set
    End Property

    Public Property SetupSurveySppMsg4() As String
        Get
            Return m_setupSurveySppMsg4
        End Get
        Set(ByVal value As String)
            m_setupSurveySppMsg4 = value
        End Set
    End Property

    Public Property SetupSurveySppMsg5() As String
        Get
            Return m_setupSurveySppMsg5
        End Get
        Set(ByVal value As String)
            m_setupSurveySppMsg5 = value
        End Set
    End Property

    Public Property SetupSurveySppMsg6() As String
        Get
            Return m_setupSurveySppMsg6
        End Get
        Set(ByVal value As String)
            m_setupSurveySppMsg6 = value
        End Set
    End Property

    Public Property SetupSurveySppMsg7() As String
        Get
            Return m_setupSurveySppMsg7
        End Get
        Set(ByVal value As String)
            m_setupSurveySppMsg7 = value
        End Set
    End Property

    Public Property SetupSurveySppMsg8() As String
        Get
            Return m_setupSurveySppMsg8
        End Get
        Set(ByVal value As String)
            m_setupSurveySppMsg8 = value
        End Set
    End Property

    Public Property SetupSurveySppMsg9() As String
        Get
            Return m_setupSurveySppMsg9
        End Get
        Set(ByVal value As String)
            m_setupSurveySppMsg9 = value
        End Set
    End Property

    Public Property SetupSurveySppMsg10() As String
        Get
            Return m_setupSurveySppMsg10
        End Get
        Set(ByVal value As String)
            m_setupSurveySppMsg10 = value
        End Set
    End Property

    Public Property SetupSurveySppMsg11() As String
        Get
            Return m_setupSurveySppMsg11
        End Get
        Set(ByVal value As String)
            m_setupSurveySppMsg11 = value
        End Set
    End Property

    Public Property SetupSurveySppMsg12() As String
        Get
            Return m_setupSurveySppMsg12
        End Get
        Set(ByVal value As String)
            m_setupSurveySppMsg12 = value
        End Set
    End Property

    Public Property SetupSurveySppMsg13() As String
        Get
            Return m_setupSurveySppMsg13
        End Get
        Set(ByVal value As String)
            m_setupSurveySppMsg13 = value
        End Set
    End Property

    Public Property SetupSurveySppMsg14() As String
        Get
            Return m_setupSurveySppMsg14
        End Get
        Set(ByVal value As String)
            ' SetupSurveySppMsg14 is the highest Spp message number here. It is also the last
            ' member of the SetupSurveySpp series before the Startup captions begin.
            m_setupSurveySppMsg14 = value
        End Set
    End Property

    ''' <summary>
    ''' The startup captions only hold text. The yes, no and don't-ask-again choices themselves are
    ''' not stored in these properties.
    ''' </summary>
    Public Property StartupChkDontAskAgain() As String
        Get
            Return m_startupChkDontAskAgain
        End Get
        Set(ByVal value As String)
            m_startupChkDontAskAgain = value
        End Set
    End Property

    ''' <summary>
    ''' StartupBtnOK, StatusCmdOK, StatusSPMaxCmdOK and StatusRENLABEXCmdOK are four OK captions
    ''' with four fields. Setting one to a translated word leaves the other three unchanged, so a
    ''' full change of language has to set each of them.
    ''' </summary>
    Public Property StartupBtnOK() As String
        Get
            Return m_startupBtnOK
        End Get
        Set(ByVal value As String)
            m_startupBtnOK = value
        End Set
    End Property

    Public Property StartupOptYes() As String
        Get
            Return m_startupOptYes
        End Get
        Set(ByVal value As String)
            m_startupOptYes = value
        End Set
    End Property

    Public Property StartupOptNo() As String
        Get
            Return m_startupOptNo
        End Get
        Set(ByVal value As String)
            m_startupOptNo = value
        End Set
    End Property

    ''' <summary>
    ''' StartupLabel1 is the only numbered label among the Startup captions. Its number exists in
    ''' the name alone and does not link it to any other property.
    ''' </summary>
    Public Property StartupLabel1() As String
        Get
            Return m_startupLabel1
        End Get
        Set(ByVal value As String)
            m_startupLabel1 = value
        End Set
    End Property

    Public Property StartupText() As String
        Get
            Return m_startupText
        End Get
        Set(ByVal value As String)
            m_startupText = value
        End Set
    End Property

    Public Property StatusCmdOK() As String
        Get
            Return m_statusCmdOK
        End Get
        Set(ByVal value As String)
            m_statusCmdOK = value
        End Set
    End Property

    Public Property StatusLblVoltage() As String
        Get
            Return m_statusLblVoltage
        End Get
        Set(ByVal value As String)
            m_statusLblVoltage = value
        End Set
    End Property

    ''' <summary>
    ''' StatusCmdSetName holds the button caption only. Its setter stores the text and renames
    ''' nothing, and it does not touch the StatusLblName or StatusLblNamePulse captions.
    ''' </summary>
    Public Property StatusCmdSetName() As String
        Get
            Return m_statusCmdSetName
        End Get
        Set(ByVal value As String)
            m_statusCmdSetName = value
        End Set
    End Property

    Public Property StatusLblName() As String
        Get
            Return m_statusLblName
        End Get
        Set(ByVal value As String)
            m_statusLblName = value
        End Set
    End Property

    ''' <summary>
    ''' This name text is stored apart from StatusLblName, and StatusTextPulse is stored apart from
    ''' StatusText. Changing one text never updates its counterpart.
    ''' </summary>
    Public Property StatusLblNamePulse() As String
        Get
            Return m_statusLblNamePulse
        End Get
        Set(ByVal value As String)
            m_statusLblNamePulse = value
        End Set
    End Property

    Public Property StatusLblStartTime() As String
        Get
            Return m_statusLblStartTime
        End Get
        Set(ByVal value As String)
            m_statusLblStartTime = value
        End Set
    End Property

    Public Property StatusLblInterval() As String
        Get
            Return m_statusLblInterval
        End Get
        Set(ByVal value As String)
            m_statusLblInterval = value
        End Set
    End Property

    ''' <summary>
    ''' StatusLblRecords and StatusLblFreeMemory are caption texts. No record count or memory figure
    ''' is stored by these properties, and none is formatted into them.
    ''' </summary>
    Public Property StatusLblRecords() As String
        Get
            Return m_statusLblRecords
        End Get
        Set(ByVal value As String)
            m_statusLblRecords = value
        End Set
    End Property

    Public Property StatusLblFreeMemory() As String
        Get
            Return m_statusLblFreeMemory
        End Get
        Set(ByVal value As String)
            m_statusLblFreeMemory = value
        End Set
    End Property

    Public Property StatusLblSerial() As String
        Get
            Return m_statusLblSerial
        End Get
        Set(ByVal value As String)
            m_statusLblSerial = value
        End Set
    End Property

    Public Property StatusLblStatus() As String
        Get
            Return m_statusLblStatus
        End Get
        Set(ByVal value As String)
            m_statusLblStatus = value
        End Set
    End Property

    Public Property StatusText() As String
        Get
            Return m_statusText
        End Get
        Set(ByVal value As String)
            m_statusText = value
        End Set
    End Property

    Public Property StatusTextPulse() As String
        Get
            Return m_statusTextPulse
        End Get
        Set(ByVal value As String)
            m_statusTextPulse = value
        End Set
    End Property

    ''' <summary>
    ''' StatusMsg1 to StatusMsg9 are declared in order with no gap. The setter does no formatting,
    ''' so braces or other markers inside a message are stored exactly as typed. They are only
    ''' filled in if the code that reads the message formats it.
    ''' </summary>
    Public Property StatusMsg1() As String
        Get
            Return m_statusMsg1
        End Get
        Set(ByVal value As String)
            m_statusMsg1 = value
        End Set
    End Property

    Public Property StatusMsg2() As String
        Get
            Return m_statusMsg2
        End Get
        Set(ByVal value As String)
            m_statusMsg2 = value
        End Set
    End Property

    Public Property StatusMsg3() As String
        Get
            Return m_statusMsg3
        End Get
        Set(ByVal value As String)
            m_statusMsg3 = value
        End Set
    End Property

    Public Property StatusMsg4() As String
        Get
            Return m_statusMsg4
        End Get
        Set(ByVal value As String)
            m_statusMsg4 = value
        End Set
    End Property

    Public Property StatusMsg5() As String
        Get
            Return m_statusMsg5
        End Get
        Set(ByVal value As String)
            m_statusMsg5 = value
        End Set
    End Property

    Public Property StatusMsg6() As String
        Get
            Return m_statusMsg6
        End Get
        Set(ByVal value As String)
            m_statusMsg6 = value
        End Set
    End Property

    Public Property StatusMsg7() As String
        Get
            Return m_statusMsg7
        End Get
        Set(ByVal value As String)
            m_statusMsg7 = value
        End Set
    End Property

    Public Property StatusMsg8() As String
        Get
            Return m_statusMsg8
        End Get
        Set(ByVal value As String)
            m_statusMsg8 = value
        End Set
    End Property

    Public Property StatusMsg9() As String
        Get
            Return m_statusMsg9
        End Get
        Set(ByVal value As String)
            m_statusMsg9 = value
        End Set
    End Property

    ''' <summary>
    ''' Several SPMax status strings repeat plain Status names, such as CmdOK, LblVoltage,
    ''' LblStartTime, LblInterval, LblRecords, LblFreeMemory, LblSerial and LblStatus. Each uses its
    ''' own field, so a translation set for StatusCmdOK does not reach StatusSPMaxCmdOK, and both
    ''' must be set.
    ''' </summary>
    Public Property StatusSPMaxCmdOK() As String
        Get
            Return m_statusSPMaxCmdOK
        End Get
        Set(ByVal value As String)
            m_statusSPMaxCmdOK = value
        End Set
    End Property

    Public Property StatusSPMaxLblVoltage() As String
        Get
            Return m_statusSPMaxLblVoltage
        End Get
        Set(ByVal value As String)
            m_statusSPMaxLblVoltage = value
        End Set
    End Property

    ''' <summary>
    ''' StatusSPMaxLblSerialID and StatusSPMaxLblSerial are a few properties apart and use different
    ''' fields. Translating one leaves the other's text as it was. The plain Status group declares
    ''' only StatusLblSerial.
    ''' </summary>
    Public Property StatusSPMaxLblSerialID() As String
        Get
            Return m_statusSPMaxLblSerialID
        End Get
        Set(ByVal value As String)
            m_statusSPMaxLblSerialID = value
        End Set
    End Property

    Public Property StatusSPMaxLblStartTime() As String
        Get
            Return m_statusSPMaxLblStartTime
        End Get
        Set(ByVal value As String)
            m_statusSPMaxLblStartTime = value
        End Set
    End Property

    Public Property StatusSPMaxLblInterval() As String
        Get
            Return m_statusSPMaxLblInterval
        End Get
        Set(ByVal value As String)
            m_statusSPMaxLblInterval = value
        End Set
    End Property

    Public Property StatusSPMaxLblRecords() As String
        Get
            Return m_statusSPMaxLblRecords
        End Get
        Set(ByVal value As String)
            m_statusSPMaxLblRecords = value
        End Set
    End Property

    Public Property StatusSPMaxLblFreeMemory() As String
        Get
            Return m_statusSPMaxLblFreeMemory
        End Get
        Set(ByVal value As String)
            m_statusSPMaxLblFreeMemory = value
        End Set
    End Property

    Public Property StatusSPMaxLblSerial() As String
        Get
            Return m_statusSPMaxLblSerial
        End Get
        Set(ByVal value As String)
            m_statusSPMaxLblSerial = value
        End Set
    End Property

    Public Property StatusSPMaxLblStatus() As String
        Get
            Return m_statusSPMaxLblStatus
        End Get
        Set(ByVal value As String)
            m_statusSPMaxLblStatus = value
        End Set
    End Property

    ''' <summary>
    ''' StatusSPMaxLblDescription has no counterpart in the plain Status group. It is stored on its
    ''' own like the rest.
    ''' </summary>
    Public Property StatusSPMaxLblDescription() As String
        Get
            Return m_statusSPMaxLblDescription
        End Get
        Set(ByVal value As String)
            m_statusSPMaxLblDescription = value
        End Set
    End Property

    ''' <summary>
    ''' The firmware version, firmware date and calibration date captions are labels only. No
    ''' version number or date value is held or parsed here, so the date format inside a translated
    ''' caption is never checked.
    ''' </summary>
    Public Property StatusSPMaxLblFirmwareVersion() As String
        Get
            Return m_statusSPMaxLblFirmwareVersion
        End Get
        Set(ByVal value As String)
            m_statusSPMaxLblFirmwareVersion = value
        End Set
    End Property

    Public Property StatusSPMaxLblFirmwareDate() As String
        Get
            Return m_statusSPMaxLblFirmwareDate
        End Get
        Set(ByVal value As String)
            m_statusSPMaxLblFirmwareDate = value
        End Set
    End Property

    Public Property StatusSPMaxLblCalibrationDate() As String
        Get
            Return m_statusSPMaxLblCalibrationDate
        End Get
        Set(ByVal value As String)
            m_statusSPMaxLblCalibrationDate = value
        End Set
    End Property

    ''' <summary>
    ''' StatusSPMaxText is one more independent Text string, separate from StatusText and
    ''' StatusTextPulse. A window title set for one status view does not appear on another.
    ''' </summary>
    Public Property StatusSPMaxText() As String
        Get
            Return m_statusSPMaxText
        End Get
        Set(ByVal value As String)
            m_statusSPMaxText = value
        End Set
    End Property

    ''' <summary>
    ''' The SPMax messages run from 1 to 12, while the plain Status messages run from 1 to 9. A
    ''' message number in one set says nothing about the same number in the other.
    ''' </summary>
    Public Property StatusSPMaxMsg1() As String
        Get
            Return m_statusSPMaxMsg1
        End Get
        Set(ByVal value As String)
            m_statusSPMaxMsg1 = value
        End Set
    End Property

    Public Property StatusSPMaxMsg2() As String
        Get
            Return m_statusSPMaxMsg2
        End Get
        Set(ByVal value As String)
            m_statusSPMaxMsg2 = value
        End Set
    End Property

    Public Property StatusSPMaxMsg3() As String
        Get
            Return m_statusSPMaxMsg3
        End Get
        Set(ByVal value As String)
            m_statusSPMaxMsg3 = value
        End Set
    End Property

    Public Property StatusSPMaxMsg4() As String
        Get
            Return m_statusSPMaxMsg4
        End Get
        Set(ByVal value As String)
            m_statusSPMaxMsg4 = value
        End Set
    End Property

    Public Property StatusSPMaxMsg5() As String
        Get
            Return m_statusSPMaxMsg5
        End Get
        Set(ByVal value As String)
            m_statusSPMaxMsg5 = value
        End Set
    End Property

    Public Property StatusSPMaxMsg6() As String
        Get
            Return m_statusSPMaxMsg6
        End Get
        Set(ByVal value As String)
            m_statusSPMaxMsg6 = value
        End Set
    End Property

    Public Property StatusSPMaxMsg7() As String
        Get
            Return m_statusSPMaxMsg7
        End Get
        Set(ByVal value As String)
            m_statusSPMaxMsg7 = value
        End Set
    End Property

    Public Property StatusSPMaxMsg8() As String
        Get
            Return m_statusSPMaxMsg8
        End Get
        Set(ByVal value As String)
            m_statusSPMaxMsg8 = value
        End Set
    End Property

    Public Property StatusSPMaxMsg9() As String
        Get
            Return m_statusSPMaxMsg9
        End Get
        Set(ByVal value As String)
            m_statusSPMaxMsg9 = value
        End Set
    End Property

    Public Property StatusSPMaxMsg10() As String
        Get
            Return m_statusSPMaxMsg10
        End Get
        Set(ByVal value As String)
            m_statusSPMaxMsg10 = value
        End Set
    End Property

    Public Property StatusSPMaxMsg11() As String
        Get
            Return m_statusSPMaxMsg11
        End Get
        Set(ByVal value As String)
            m_statusSPMaxMsg11 = value
        End Set
    End Property

    ''' <summary>
    ''' StatusSPMaxMsg12 is the highest SPMax message number. A thirteenth message would need its
    ''' own new property and backing field.
    ''' </summary>
    Public Property StatusSPMaxMsg12() As String
        Get
            Return m_statusSPMaxMsg12
        End Get
        Set(ByVal value As String)
            m_statusSPMaxMsg12 = value
        End Set
    End Property

    Public Property StatusRENLABEXLblVoltage() As String
        Get
            ' These RENLABEX backing fields start with m_Status (capital S), while the other status
            ' fields start with m_status. Visual Basic identifiers are case-insensitive, so the
            ' difference in spelling creates no separate field. A new field named
            ' m_statusRENLABEXLblVoltage would clash with this one rather than sit beside it.
            Return m_StatusRENLABEXLblVoltage
        End Get
        Set(ByVal value As String)
            m_StatusRENLABEXLblVoltage = value
        End Set
    End Property

    Public Property StatusRENLABEXLblModemSignal() As String
        Get
            Return m_StatusRENLABEXLblModemSignal
        End Get
        Set(ByVal value As String)
            m_StatusRENLABEXLblModemSignal = value
        End Set
    End Property

    Public Property StatusRENLABEXCmdOK() As String
        Get
            Return m_StatusRENLABEXCmdOK
        End Get
        Set(ByVal value As String)
            m_StatusRENLABEXCmdOK = value
        End Set
    End Property

    ''' <summary>
    ''' The caption and the value text for the logger type are held as two separate strings, and
    ''' setting one leaves the other unchanged. The same split holds for log status, serial number,
    ''' modem status, connected logger and next logging time.
    ''' </summary>
    Public Property StatusRENLABEXLblLoggerTypeCaption() As String
        Get
            Return m_StatusRENLABEXLblLoggerTypeCaption
        End Get
        Set(ByVal value As String)
            m_StatusRENLABEXLblLoggerTypeCaption = value
        End Set
    End Property

    ''' <summary>
    ''' The value-side properties such as StatusRENLABEXLblLoggerType carry no suffix, and their
    ''' partners end in Caption. Keep each pair straight when adding one. Swapping the fields of a
    ''' pair still compiles, and the value text would then appear where the caption belongs.
    ''' </summary>
    Public Property StatusRENLABEXLblLoggerType() As String
        Get
            Return m_StatusRENLABEXLblLoggerType
        End Get
        Set(ByVal value As String)
            m_StatusRENLABEXLblLoggerType = value
        End Set
    End Property

    ''' <summary>
    ''' In this pair the value property comes before its Caption, the reverse of the logger type
    ''' pair above. The order in which they are declared has no effect on how either one is read or
    ''' stored.
    ''' </summary>
    Public Property StatusRENLABEXLblLogStatus() As String
        Get
            Return m_StatusRENLABEXLblLogStatus
        End Get
        Set(ByVal value As String)
            m_StatusRENLABEXLblLogStatus = value
        End Set
    End Property

    Public Property StatusRENLABEXLblLogStatusCaption() As String
        Get
            Return m_StatusRENLABEXLblLogStatusCaption
        End Get
        Set(ByVal value As String)
            m_StatusRENLABEXLblLogStatusCaption = value
        End Set
    End Property

    Public Property StatusRENLABEXLblSerialNumberCaption() As String
        Get
            Return m_StatusRENLABEXLblSerialNumberCaption
        End Get
        Set(ByVal value As String)
            m_StatusRENLABEXLblSerialNumberCaption = value
        End Set
    End Property

    Public Property StatusRENLABEXLblSerialNumber() As String
        Get
            Return m_StatusRENLABEXLblSerialNumber
        End Get
        Set(ByVal value As String)
            m_StatusRENLABEXLblSerialNumber = value
        End Set
    End Property

    Public Property StatusRENLABEXLblModemStatusCaption() As String
        Get
            Return m_StatusRENLABEXLblModemStatusCaption
        End Get
        Set(ByVal value As String)
            m_StatusRENLABEXLblModemStatusCaption = value
        End Set
    End Property

    ''' <summary>
    ''' StatusRENLABEXLblModemStatusCode is a String like every other property here. The setter
    ''' makes no numeric check on the text it receives.
    ''' </summary>
    Public Property StatusRENLABEXLblModemStatusCode() As String
        Get
            Return m_StatusRENLABEXLblModemStatusCode
        End Get
        Set(ByVal value As String)
            m_StatusRENLABEXLblModemStatusCode = value
        End Set
    End Property

    Public Property StatusRENLABEXLblConnectedLogger() As String
        Get
            Return m_StatusRENLABEXLblConnectedLogger
        End Get
        Set(ByVal value As String)
            m_StatusRENLABEXLblConnectedLogger = value
        End Set
    End Property

    Public Property StatusRENLABEXLblConnectedLoggerCaption() As String
        Get
            Return m_StatusRENLABEXLblConnectedLoggerCaption
        End Get
        Set(ByVal value As String)
            m_StatusRENLABEXLblConnectedLoggerCaption = value
        End Set
    End Property

    ''' <summary>
    ''' The value half of the next logging time pair ends in Text instead of having no suffix.
    ''' StatusRENLABEXLblNextLoggingTimeText and StatusRENLABEXLblNextLoggingTimeCaption are still
    ''' two separate fields.
    ''' </summary>
    Public Property StatusRENLABEXLblNextLoggingTimeText() As String
        Get
            Return m_StatusRENLABEXLblNextLoggingTimeText
        End Get
        Set(ByVal value As String)
            m_StatusRENLABEXLblNextLoggingTimeText = value
        End Set
    End Property

    Public Property StatusRENLABEXLblNextLoggingTimeCaption() As String
        Get
            Return m_StatusRENLABEXLblNextLoggingTimeCaption
        End Get
        Set(ByVal value As String)
            m_StatusRENLABEXLblNextLoggingTimeCaption = value
        End Set
    End Property

    ''' <summary>
    ''' The weak and strong signal texts are independent. Neither is derived from the other or from
    ''' StatusRENLABEXLblModemSignal.
    ''' </summary>
    Public Property StatusRENLABEXLblSignalWeak() As String
        Get
            Return m_StatusRENLABEXLblSignalWeak
        End Get
        Set(ByVal value As String)
            m_StatusRENLABEXLblSignalWeak = value
        End Set
    End Property

    Public Property StatusRENLABEXLblSignalStrong() As String
        Get
            Return m_StatusRENLABEXLblSignalStrong
        End Get
        Set(ByVal value As String)
            m_StatusRENLABEXLblSignalStrong = value
        End Set
    End Property

    ''' <summary>
    ''' The SurveyCommon properties hold only label text. No number, unit or value of voltage,
    ''' power, cost or CO2 is formatted or converted in these properties.
    ''' </summary>
    Public Property SurveyCommonPowerFactor() As String
        Get
            Return m_surveyCommonPowerFactor
        End Get
        Set(ByVal value As String)
            m_surveyCommonPowerFactor = value
        End Set
    End Property

    Public Property SurveyCommonVoltage() As String
        Get
            Return m_surveyCommonVoltage
        End Get
        Set(ByVal value As String)
            m_surveyCommonVoltage = value
        End Set
    End Property

    ''' <summary>
    ''' SurveyCommonEnergy has no graph trace caption in this region. Graph traces are declared only
    ''' for current, voltage, power, Co2 and KVA.
    ''' </summary>
    Public Property SurveyCommonEnergy() As String
        Get
            Return m_surveyCommonEnergy
        End Get
        Set(ByVal value As String)
            m_surveyCommonEnergy = value
        End Set
    End Property

    Public Property SurveyCommonPower() As String
        Get
            Return m_surveyCommonPower
        End Get
        Set(ByVal value As String)
            m_surveyCommonPower = value
        End Set
    End Property

    ''' <summary>
    ''' SurveyCommonCost is a plain label. SurveyCommonCostsPrintTitle and
    ''' SurveyCommonCostsPrintTariff further down are separate strings, and none of the three
    ''' changes when another is set.
    ''' </summary>
    Public Property SurveyCommonCost() As String
        Get
            Return m_surveyCommonCost
        End Get
        Set(ByVal value As String)
            m_surveyCommonCost = value
        End Set
    End Property

    ''' <summary>
    ''' SurveyCommonKVA and SurveyCommonCboGraphTraceKVA share no field. For example, after
    ''' SurveyCommonKVA is set to a new word, SurveyCommonCboGraphTraceKVA still returns whatever
    ''' text it held before.
    ''' </summary>
    Public Property SurveyCommonKVA() As String
        Get
            Return m_surveyCommonKVA
        End Get
        Set(ByVal value As String)
            m_surveyCommonKVA = value
        End Set
    End Property

    ''' <summary>
    ''' CO2 here and Co2 in the graph and alarm names differ only in case, which Visual Basic
    ''' ignores. These names do not clash only because their other parts differ. A new property
    ''' named SurveyCommonCo2 would collide with this one.
    ''' </summary>
    Public Property SurveyCommonCO2() As String
        Get
            Return m_surveyCommonCO2
        End Get
        Set(ByVal value As String)
            m_surveyCommonCO2 = value
        End Set
    End Property

    ''' <summary>
    ''' The graph trace captions are separate from the plain SurveyCommon labels above. For example,
    ''' SurveyCommonCboGraphTraceVoltage and SurveyCommonVoltage are stored apart, so translating
    ''' one does not change the other.
    ''' </summary>
    Public Property SurveyCommonCboGraphTraceCurrent() As String
        Get
            Return m_surveyCommonCboGraphTraceCurrent
        End Get
        Set(ByVal value As String)
            m_surveyCommonCboGraphTraceCurrent = value
        End Set
    End Property

    Public Property SurveyCommonCboGraphTraceVoltage() As String
        Get
            Return m_surveyCommonCboGraphTraceVoltage
        End Get
        Set(ByVal value As String)
            m_surveyCommonCboGraphTraceVoltage = value
        End Set
    End Property

    Public Property SurveyCommonCboGraphTracePower() As String
        Get
            Return m_surveyCommonCboGraphTracePower
        End Get
        Set(ByVal value As String)
            m_surveyCommonCboGraphTracePower = value
        End Set
    End Property

    Public Property SurveyCommonCboGraphTraceCo2() As String
        Get
            Return m_surveyCommonCboGraphTraceCo2
        End Get
        Set(ByVal value As String)
            m_surveyCommonCboGraphTraceCo2 = value
        End Set
    End Property

    ''' <summary>
    ''' Alarm selection texts 1, 2 and 3 for current are three independent strings. Setting one does
    ''' not fill the others.
    ''' </summary>
    Public Property SurveyCommonCboAlarmSelCurrent1() As String
        Get
            Return m_surveyCommonCboAlarmSelCurrent1
        End Get
        Set(ByVal value As String)
            m_surveyCommonCboAlarmSelCurrent1 = value
        End Set
    End Property

    Public Property SurveyCommonCboAlarmSelCurrent2() As String
        Get
            Return m_surveyCommonCboAlarmSelCurrent2
        End Get
        Set(ByVal value As String)
            m_surveyCommonCboAlarmSelCurrent2 = value
        End Set
    End Property

    ''' <summary>
    ''' SurveyCommonCboAlarmSelCurrent3 is the highest current alarm number. Three alarm selection
    ''' texts exist for current and only one for Co2.
    ''' </summary>
    Public Property SurveyCommonCboAlarmSelCurrent3() As String
        Get
            Return m_surveyCommonCboAlarmSelCurrent3
        End Get
        Set(ByVal value As String)
            m_surveyCommonCboAlarmSelCurrent3 = value
        End Set
    End Property

    ''' <summary>
    ''' SurveyCommonCboAlarmSelCo2 and SurveyCommonCboGraphTraceCo2 use two different fields. The
    ''' alarm list text and the graph trace text for Co2 are translated separately.
    ''' </summary>
    Public Property SurveyCommonCboAlarmSelCo2() As String
        Get
            Return m_surveyCommonCboAlarmSelCo2
        End Get
        Set(ByVal value As String)
            m_surveyCommonCboAlarmSelCo2 = value
        End Set
    End Property

    ''' <summary>
    ''' The KVA trace caption is declared after the alarm captions instead of with the other graph
    ''' traces. Its position changes nothing, and it still reads and writes only its own field.
    ''' </summary>
    Public Property SurveyCommonCboGraphTraceKVA() As String
        Get
            Return m_surveyCommonCboGraphTraceKVA
        End Get
        Set(ByVal value As String)
            m_surveyCommonCboGraphTraceKVA = value
        End Set
    End Property

    ''' <summary>
    ''' The print titles are stored apart from the on-screen SurveyCommonSummaryTitle. A printed
    ''' report keeps its old title if only the on-screen one is replaced.
    ''' </summary>
    Public Property SurveyCommonReportTitle() As String
        Get
            Return m_surveyCommonReportTitle
        End Get
        Set(ByVal value As String)
            m_surveyCommonReportTitle = value
        End Set
    End Property

    Public Property SurveyCommonSummaryPrintTitle() As String
        Get
            Return m_surveyCommonSummaryPrintTitle
        End Get
        Set(ByVal value As String)
            m_surveyCommonSummaryPrintTitle = value
        End Set
    End Property

    Public Property SurveyCommonStatsPrintTitle() As String
        Get
            Return m_surveyCommonStatsPrintTitle
        End Get
        Set(ByVal value As String)
            m_surveyCommonStatsPrintTitle = value
        End Set
    End Property

    Public Property SurveyCommonCostsPrintTitle() As String
        Get
            Return m_surveyCommonCostsPrintTitle
        End Get
        Set(ByVal value As String)
            m_surveyCommonCostsPrintTitle = value
        End Set
    End Property

    ''' <summary>
    ''' SurveyCommonCostsPrintTariff is a caption stored as given. No tariff figure is stored or
    ''' formatted by this property.
    ''' </summary>
    Public Property SurveyCommonCostsPrintTariff() As String
        Get
            Return m_surveyCommonCostsPrintTariff
        End Get
        Set(ByVal value As String)
            m_surveyCommonCostsPrintTariff = value
        End Set
    End Property

    Public Property SurveyCommonSummaryTitle() As String
        Get
            Return m_surveyCommonSummaryTitle
        End Get
        Set(ByVal value As String)
            m_surveyCommonSummaryTitle = value
        End Set
    End Property

    ''' <summary>
    ''' The summary captions for location, created by, from, to, log interval, and logger type, name
    ''' and number are each a fixed label. None of them holds the survey's actual details.
    ''' </summary>
    Public Property SurveyCommonSummaryLocation() As String
        Get
            Return m_surveyCommonSummaryLocation
        End Get
        Set(ByVal value As String)
            m_surveyCommonSummaryLocation = value
        End Set
    End Property

    Public Property SurveyCommonSummaryCreatedBy() As String
        Get
            Return m_surveyCommonSummaryCreatedBy
        End Get
        Set(ByVal value As String)
            m_surveyCommonSummaryCreatedBy = value
        End Set
    End Property

    ''' <summary>
    ''' SurveyCommonSummaryFrom and SurveyCommonSummaryTo are labels only. No dates pass through
    ''' them, so nothing here checks that one comes before the other.
    ''' </summary>
    Public Property SurveyCommonSummaryFrom() As String
        Get
            Return m_surveyCommonSummaryFrom
        End Get
        Set(ByVal value As String)
            m_surveyCommonSummaryFrom = value
        End Set
    End Property

    Public Property SurveyCommonSummaryTo() As String
        Get
            Return m_surveyCommonSummaryTo
        End Get
        Set(ByVal value As String)
            m_surveyCommonSummaryTo = value
        End Set
    End Property

    Public Property SurveyCommonSummaryLogInterval() As String
        Get
            Return m_surveyCommonSummaryLogInterval
        End Get
        Set(ByVal value As String)
            m_surveyCommonSummaryLogInterval = value
        End Set
    End Property

    Public Property SurveyCommonSummaryLoggerType() As String
        Get
            Return m_surveyCommonSummaryLoggerType
        End Get
        Set(ByVal value As String)
            m_surveyCommonSummaryLoggerType = value
        End Set
    End Property

    Public Property SurveyCommonSummaryLoggerName() As String
        Get
            Return m_surveyCommonSummaryLoggerName
        End Get
        Set(ByVal value As String)
            m_surveyCommonSummaryLoggerName = value
        End Set
    End Property

    Public Property SurveyCommonSummaryLoggerNumber() As String
        Get
            Return m_surveyCommonSummaryLoggerNumber
        End Get
        Set(ByVal value As String)
            m_surveyCommonSummaryLoggerNumber = value
        End Set
    End Property

    ''' <summary>
    ''' SurveyCommonSurveyInterval, SurveyCommonDisplayInterval, SurveyCommonInterval and
    ''' SurveyCommonSummaryLogInterval are four distinct strings. Replacing one interval caption
    ''' leaves the other three as they were.
    ''' </summary>
    Public Property SurveyCommonSurveyInterval() As String
        Get
            Return m_surveyCommonSurveyInterval
        End Get
        Set(ByVal value As String)
            m_surveyCommonSurveyInterval = value
        End Set
    End Property

    Public Property SurveyCommonDisplayInterval() As String
        Get
            Return m_surveyCommonDisplayInterval
        End Get
        Set(ByVal value As String)
            m_surveyCommonDisplayInterval = value
        End Set
    End Property

    ''' <summary>
    ''' SurveyCommonIntervalAuto is another interval-related string besides the four interval
    ''' captions above. It has its own field too, and setting it leaves those four unchanged.
    ''' </summary>
    Public Property SurveyCommonIntervalAuto() As String
        Get
            Return m_surveyCommonIntervalAuto
        End Get
        Set(ByVal value As String)
            m_surveyCommonIntervalAuto = value
        End Set
    End Property

    ''' <summary>
    ''' SurveyCommonDuration and SurveyCommonDataPoints are captions. No duration and no count of
    ''' points is worked out from any interval by these properties.
    ''' </summary>
    Public Property SurveyCommonDuration() As String
        Get
            Return m_surveyCommonDuration
        End Get
        Set(ByVal value As String)
            m_surveyCommonDuration = value
        End Set
    End Property

    Public Property SurveyCommonInterval() As String
        Get
            Return m_surveyCommonInterval
        End Get
        Set(ByVal value As String)
            m_surveyCommonInterval = value
        End Set
    End Property

    Public Property SurveyCommonDataPoints() As String
        Get
            Return m_surveyCommonDataPoints
        End Get
        Set(ByVal value As String)
            m_surveyCommonDataPoints = value
        End Set
    End Property

    Public Property SurveyCommonItem() As String
        Get
            Return m_surveyCommonItem
        End Get
        Set(ByVal value As String)
            m_surveyCommonItem = value
        End Set
    End Property

    ''' <summary>
    ''' Mean, median, maximum, minimum and the mean-to-peak ratio are caption texts only. No
    ''' statistic is computed in these properties.
    ''' </summary>
    Public Property SurveyCommonMeanValue() As String
        Get
            Return m_surveyCommonMeanValue
        End Get
        Set(ByVal value As String)
            m_surveyCommonMeanValue = value
        End Set
    End Property

    Public Property SurveyCommonMedianValue() As String
        Get
            Return m_surveyCommonMedianValue
        End Get
        Set(ByVal value As String)
            m_surveyCommonMedianValue = value
        End Set
    End Property

    Public Property SurveyCommonMaximumValue() As String
        Get
            Return m_surveyCommonMaximumValue
        End Get
        Set(ByVal value As String)
            m_surveyCommonMaximumValue = value
        End Set
    End Property

    ''' <summary>
    ''' SurveyCommonTimeOfMaximum and SurveyCommonTimeOfMinimum are separate from the maximum and
    ''' minimum value captions beside them. Each of the four texts is set on its own.
    ''' </summary>
    Public Property SurveyCommonTimeOfMaximum() As String
        Get
            Return m_surveyCommonTimeOfMaximum
        End Get
        Set(ByVal value As String)
            m_surveyCommonTimeOfMaximum = value
        End Set
    End Property

    Public Property SurveyCommonMinimumValue() As String
        Get
            Return m_surveyCommonMinimumValue
        End Get
        Set(ByVal value As String)
            m_surveyCommonMinimumValue = value
        End Set
    End Property

    Public Property SurveyCommonTimeOfMinimum() As String
        Get
            Return m_surveyCommonTimeOfMinimum
        End Get
        Set(ByVal value As String)
            m_surveyCommonTimeOfMinimum = value
        End Set
    End Property

    ''' <summary>
    ''' SurveyCommonMeanToPeakRatio is the last property in the region. Its setter keeps the text
    ''' exactly as given, including any ratio symbol or wording used in the chosen language.
    ''' </summary>
    Public Property SurveyCommonMeanToPeakRatio() As String
        Get
            Return m_surveyCommonMeanToPeakRatio
        End Get
        Set(ByVal value As String)
            m_surveyCommonMeanToPeakRatio = value
        End Set
    End Property

#End Region


End Class
