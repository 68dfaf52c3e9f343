Option Strict Off
Option Explicit On

Imports GarviFen

Partial Public Class ApplicationStrings
    Inherits Language


    ''' <summary>
    ''' Every member here is a read/write String property over one private field. The setter does no
    ''' validation, trimming or fallback. Nothing, an empty string or any other value is stored as
    ''' given, and the getter returns exactly that. No change event is raised, so code that copied a
    ''' text earlier keeps the old wording after a language switch until it reads the property
    ''' again.
    ''' </summary>
    Public Property AppTitle() As String
        Get
            ' Visual Basic identifiers are case-insensitive, so m_apptitle and m_AppTitle would
            ' name the same field. Differences in field casing across this class never create a
            ' second copy of a value.
            Return m_apptitle
        End Get
        Set(ByVal Value As String)
            ' With Option Strict Off, a non-String argument is converted implicitly before it is
            ' stored. For example, assigning the Integer 21 stores "21".
            m_apptitle = Value
        End Set
    End Property

    ''' <summary>
    ''' Each of these properties reads or writes one String reference, and .NET makes a single
    ''' reference read or write atomic. A thread that reads Electricity while another thread
    ''' switches language gets either the old text or the new one, never a mix of the two. Across
    ''' several properties there is no such guarantee. A reader can see Gas in the new language and
    ''' Water in the old one if the switch is still running.
    ''' </summary>
    Public Property Electricity() As String
        Get
            Return m_Electricity
        End Get
        Set(ByVal Value As String)
            m_Electricity = Value
        End Set
    End Property

    Public Property Gas() As String
        Get
            Return m_Gas
        End Get
        Set(ByVal Value As String)
            ' A .NET String cannot be changed in place. Once a caller has passed a string here,
            ' nothing that caller does later changes what m_Gas holds. Only another assignment
            ' through this setter replaces it.
            m_Gas = Value
        End Set
    End Property

    Public Property Heat() As String
        Get
            ' The getter returns the stored string object itself. A caller that trims it,
            ' upper-cases it or appends to it gets a new string, and m_Heat keeps the text it had.
            Return m_Heat
        End Get
        Set(ByVal Value As String)
            m_Heat = Value
        End Set
    End Property

    ''' <summary>
    ''' If this holds Nothing, VB's &amp; operator treats it as an empty string, so "Fuel: " &amp;
    ''' Oil gives "Fuel: ". Calling a String member on it directly, such as Oil.Length or
    ''' Oil.Trim(), throws NullReferenceException instead. A caller has to pick the access style
    ''' that matches how it handles an unassigned text.
    ''' </summary>
    Public Property Oil() As String
        Get
            Return m_Oil
        End Get
        Set(ByVal Value As String)
            m_Oil = Value
        End Set
    End Property

    ''' <summary>
    ''' In VB, comparing strings with = treats Nothing and "" as equal, so Steam = "" is True in
    ''' both cases. A caller that must tell a text that was never assigned from one deliberately set
    ''' to empty has to test Steam Is Nothing instead.
    ''' </summary>
    Public Property Steam() As String
        Get
            Return m_Steam
        End Get
        Set(ByVal Value As String)
            m_Steam = Value
        End Set
    End Property

    Public Property Water() As String
        Get
            Return m_Water
        End Get
        Set(ByVal Value As String)
            m_Water = Value
        End Set
    End Property

    ''' <summary>
    ''' None is a translatable caption like the others. Its name says nothing about whether a value
    ''' has been assigned.
    ''' </summary>
    Public Property None() As String
        Get
            Return m_None
        End Get
        Set(ByVal Value As String)
            m_None = Value
        End Set
    End Property

    ''' <summary>
    ''' Amps, Volts and Hertz are short unit labels. They are stored apart from the longer captions
    ''' Current and Voltage further down, and none of these is built from another, so translating
    ''' Current leaves Amps as it was.
    ''' </summary>
    Public Property Amps() As String
        Get
            Return m_amps
        End Get
        Set(ByVal Value As String)
            m_amps = Value
        End Set
    End Property

    Public Property Volts() As String
        Get
            Return m_volts
        End Get
        Set(ByVal Value As String)
            m_volts = Value
        End Set
    End Property

    Public Property Hertz() As String
        Get
            Return m_hertz
        End Get
        Set(ByVal Value As String)
            m_hertz = Value
        End Set
    End Property

    ''' <summary>
    ''' Sec, Secs and Second each have their own field. Assigning one never updates the others, so a
    ''' language switch has to set all three.
    ''' </summary>
    Public Property Sec() As String
        Get
            ' For a count of 1 versus 2 seconds, nothing in this class picks between Sec, Secs,
            ' Second and Seconds. Whichever code builds the text decides which form goes with
            ' which number, and so decides which of the four must be translated.
            Return m_sec
        End Get
        Set(ByVal Value As String)
            m_sec = Value
        End Set
    End Property

    Public Property Secs() As String
        Get
            Return m_secs
        End Get
        Set(ByVal Value As String)
            m_secs = Value
        End Set
    End Property

    ''' <summary>
    ''' The singular time texts (Second, Minute, Hour, Day) are independent of the plural ones
    ''' further down. Setting Day does not change Days.
    ''' </summary>
    Public Property Second() As String
        Get
            ' Inside ApplicationStrings, an unqualified Second, Minute, Hour or Day binds to these
            ' properties. Members of the class are found before functions of an imported module
            ' such as Microsoft.VisualBasic.DateAndTime. Code in this class that needs the seconds
            ' of a date value has to write DateAndTime.Second(d) or d.Second.
            Return m_second
        End Get
        Set(ByVal Value As String)
            m_second = Value
        End Set
    End Property

    Public Property Minute() As String
        Get
            Return m_minute
        End Get
        Set(ByVal Value As String)
            m_minute = Value
        End Set
    End Property

    ''' <summary>
    ''' Hour is a word only. It is not linked to the hour part of StrTimeFormat, StrTimeFormat24 or
    ''' StrTimeFormatHourMinute, so translating it does not change how any time is rendered.
    ''' </summary>
    Public Property Hour() As String
        Get
            Return m_hour
        End Get
        Set(ByVal Value As String)
            m_hour = Value
        End Set
    End Property

    ''' <summary>
    ''' Day, Days, DateCaption and the seven Weekday3 texts each have their own field. A date
    ''' heading built from several of them reads in one language only when every one it uses has
    ''' been assigned for that language.
    ''' </summary>
    Public Property Day() As String
        Get
            Return m_day
        End Get
        Set(ByVal Value As String)
            m_day = Value
        End Set
    End Property

    ''' <summary>
    ''' DateCaption is a label placed beside a date, not a pattern. Rendering the date itself goes
    ''' through a format such as StrDateFormat, so changing this caption alone changes no formatted
    ''' date.
    ''' </summary>
    Public Property DateCaption() As String
        Get
            Return m_dateCaption
        End Get
        Set(ByVal Value As String)
            m_dateCaption = Value
        End Set
    End Property

    ''' <summary>
    ''' These unit texts are labels only. No factor between kW and kWh, or between kVA and kVAh, is
    ''' kept here, so changing a label never changes a value.
    ''' </summary>
    Public Property KiloWatt() As String
        Get
            Return m_kiloWatt
        End Get
        Set(ByVal Value As String)
            m_kiloWatt = Value
        End Set
    End Property

    Public Property KiloWattHour() As String
        Get
            Return m_kiloWattHour
        End Get
        Set(ByVal Value As String)
            m_kiloWattHour = Value
        End Set
    End Property

    Public Property KiloVoltAmp() As String
        Get
            Return m_kiloVoltAmp
        End Get
        Set(ByVal Value As String)
            m_kiloVoltAmp = Value
        End Set
    End Property

    Public Property KiloVoltAmpHour() As String
        Get
            Return m_kiloVoltAmpHour
        End Get
        Set(ByVal Value As String)
            m_kiloVoltAmpHour = Value
        End Set
    End Property

    Public Property Kilogram() As String
        Get
            Return m_kilogram
        End Get
        Set(ByVal Value As String)
            ' Under Option Strict Off, a Double assigned to any setter here is turned into text
            ' with the current culture. The value 2.5 is stored as "2.5" in a culture that uses a
            ' point and as "2,5" in one that uses a comma as decimal separator.
            m_kilogram = Value
        End Set
    End Property

    ''' <summary>
    ''' The major and minor currency symbols are stored separately. Nothing ties CurrencySymbolCent
    ''' to CurrencySymbol, so they can be set to symbols of different currencies without error.
    ''' </summary>
    Public Property CurrencySymbol() As String
        Get
            ' This symbol is separate from .NET culture data. Formatting a number with the
            ' standard "C" specifier uses the current culture's currency symbol, so
            ' 3.5.ToString("C2") ignores CurrencySymbol entirely. To show this symbol, a caller
            ' has to place it next to the formatted number itself.
            Return m_currencySymbol
        End Get
        Set(ByVal Value As String)
            m_currencySymbol = Value
        End Set
    End Property

    Public Property CurrencySymbolCent() As String
        Get
            ' Only the symbol is held here. A caller showing an amount in the minor unit must
            ' scale and round the number itself before putting this symbol beside it.
            Return m_currencySymbolCent
        End Get
        Set(ByVal Value As String)
            m_currencySymbolCent = Value
        End Set
    End Property

    ''' <summary>
    ''' OpenBrace and CloseBrace are assigned independently. Nothing here checks that they form a
    ''' matching pair.
    ''' </summary>
    Public Property OpenBrace() As String
        Get
            ' If OpenBrace or CloseBrace holds "{" or "}" and the text is concatenated into a
            ' String.Format pattern, rather than passed as an argument, the brace must be doubled.
            ' Otherwise String.Format reads it as the start or end of a placeholder and throws
            ' FormatException. Passing the brace as an argument, as in String.Format("{0}kW{1}",
            ' OpenBrace, CloseBrace), needs no doubling.
            Return m_openBrace
        End Get
        Set(ByVal Value As String)
            m_openBrace = Value
        End Set
    End Property

    Public Property CloseBrace() As String
        Get
            ' A caller that wraps a unit as OpenBrace & KiloWatt & CloseBrace shows "(kW)" only
            ' when the three hold "(", "kW" and ")". If one side is Nothing, & simply leaves that
            ' side out, giving "(kW" or "kW)" without any error.
            Return m_closeBrace
        End Get
        Set(ByVal Value As String)
            m_closeBrace = Value
        End Set
    End Property

    ''' <summary>
    ''' This plural group is separate from the singular texts above. Each entry has to be assigned
    ''' on its own.
    ''' </summary>
    Public Property Seconds() As String
        Get
            Return m_seconds
        End Get
        Set(ByVal Value As String)
            m_seconds = Value
        End Set
    End Property

    Public Property Minutes() As String
        Get
            Return m_minutes
        End Get
        Set(ByVal Value As String)
            m_minutes = Value
        End Set
    End Property

    Public Property Hours() As String
        Get
            Return m_hours
        End Get
        Set(ByVal Value As String)
            m_hours = Value
        End Set
    End Property

    Public Property Days() As String
        Get
            Return m_days
        End Get
        Set(ByVal Value As String)
            m_days = Value
        End Set
    End Property

    Public Property Weeks() As String
        Get
            Return m_weeks
        End Get
        Set(ByVal Value As String)
            m_weeks = Value
        End Set
    End Property

    Public Property Months() As String
        Get
            Return m_months
        End Get
        Set(ByVal Value As String)
            m_months = Value
        End Set
    End Property

    Public Property Consumption() As String
        Get
            Return m_Consumption
        End Get
        Set(ByVal Value As String)
            m_Consumption = Value
        End Set
    End Property


    ''' <summary>
    ''' Cost is a caption word. The pattern for a cost rate is held by StrCostRateFormat and the
    ''' symbol by CurrencySymbol, and none of the three reads the others. Each must be set for a
    ''' cost column to be fully translated.
    ''' </summary>
    Public Property Cost() As String
        Get
            Return m_Cost
        End Get
        Set(ByVal Value As String)
            m_Cost = Value
        End Set
    End Property


    ''' <summary>
    ''' Current, the three PhaseNCurrent captions, the three ProSurveyPhaseNCurrentMultiplier
    ''' captions, ProSurveyViewCurrentHT and Amps all back different fields. Translating any one of
    ''' them leaves the rest unchanged.
    ''' </summary>
    Public Property Current() As String
        Get
            Return m_Current
        End Get
        Set(ByVal Value As String)
            m_Current = Value
        End Set
    End Property


    Public Property Energy() As String
        Get
            Return m_Energy
        End Get
        Set(ByVal Value As String)
            m_Energy = Value
        End Set
    End Property

    ''' <summary>
    ''' Power and ApparentPower are captions, while KiloWatt and KiloVoltAmp are the matching unit
    ''' labels, and all four are assigned on their own. A language switch that misses one of them
    ''' leaves a heading with the caption in one language and the unit label in another.
    ''' </summary>
    Public Property Power() As String
        Get
            Return m_Power
        End Get
        Set(ByVal Value As String)
            m_Power = Value
        End Set
    End Property

    Public Property ApparentPower() As String
        Get
            Return m_ApparentPower
        End Get
        Set(ByVal Value As String)
            m_ApparentPower = Value
        End Set
    End Property

    ''' <summary>
    ''' CO2 holds caption text only. No factor from energy to emissions is kept in this property, so
    ''' changing it never changes a computed figure.
    ''' </summary>
    Public Property CO2() As String
        Get
            Return m_CO2
        End Get
        Set(ByVal Value As String)
            m_CO2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Voltage, Volts, ProSurveyVoltage and ProSurveyVoltagePhase are four separate fields. A
    ''' screen can show a translated Voltage next to an untranslated ProSurveyVoltage if only one of
    ''' them was assigned.
    ''' </summary>
    Public Property Voltage() As String
        Get
            Return m_Voltage
        End Get
        Set(ByVal Value As String)
            m_Voltage = Value
        End Set
    End Property

    ''' <summary>
    ''' The three phase captions are separate fields with no shared prefix or numbering logic. A
    ''' language switch must set each one.
    ''' </summary>
    Public Property Phase1Current() As String
        Get
            Return m_Phase1Current
        End Get
        Set(ByVal Value As String)
            m_Phase1Current = Value
        End Set
    End Property

    Public Property Phase2Current() As String
        Get
            Return m_Phase2Current
        End Get
        Set(ByVal Value As String)
            m_Phase2Current = Value
        End Set
    End Property

    Public Property Phase3Current() As String
        Get
            Return m_Phase3Current
        End Get
        Set(ByVal Value As String)
            m_Phase3Current = Value
        End Set
    End Property

    ''' <summary>
    ''' PowerFactor and ProSurveyPowerFactor are stored apart, so the same quantity can carry two
    ''' different captions on two screens.
    ''' </summary>
    Public Property PowerFactor() As String
        Get
            Return m_PowerFactor
        End Get
        Set(ByVal Value As String)
            m_PowerFactor = Value
        End Set
    End Property

    ''' <summary>
    ''' Leading and Lagging are two independent texts. Nothing here enforces that they differ.
    ''' </summary>
    Public Property Leading() As String
        Get
            ' Nothing here maps the sign or angle of a power factor to one of these two words. A
            ' caller with a reading has to choose Leading or Lagging by its own rule and read that
            ' property.
            Return m_Leading
        End Get
        Set(ByVal Value As String)
            m_Leading = Value
        End Set
    End Property

    Public Property Lagging() As String
        Get
            Return m_Lagging
        End Get
        Set(ByVal Value As String)
            m_Lagging = Value
        End Set
    End Property

    Public Property Volume() As String
        Get
            Return m_Volume
        End Get
        Set(ByVal Value As String)
            m_Volume = Value
        End Set
    End Property

    Public Property Mass() As String
        Get
            Return m_Mass
        End Get
        Set(ByVal Value As String)
            m_Mass = Value
        End Set
    End Property

    ''' <summary>
    ''' Seven separate day-name texts, declared Sunday to Saturday. They are not held in an array,
    ''' so any mapping from a day number to one of them has to pick the property by name. None is
    ''' derived from another, so all seven must be assigned on a language switch.
    ''' </summary>
    Public Property Weekday3Sun() As String
        Get
            ' DateTime.DayOfWeek numbers Sunday as 0 and Saturday as 6, which matches the order of
            ' these seven declarations. A Select Case over d.DayOfWeek maps 0 to Weekday3Sun, 1 to
            ' Weekday3Mon and so on up to 6 to Weekday3Sat.
            Return m_Weekday3Sun
        End Get
        Set(ByVal Value As String)
            m_Weekday3Sun = Value
        End Set
    End Property

    Public Property Weekday3Mon() As String
        Get
            Return m_Weekday3Mon
        End Get
        Set(ByVal Value As String)
            m_Weekday3Mon = Value
        End Set
    End Property

    Public Property Weekday3Tue() As String
        Get
            Return m_Weekday3Tue
        End Get
        Set(ByVal Value As String)
            m_Weekday3Tue = Value
        End Set
    End Property

    Public Property Weekday3Wed() As String
        Get
            Return m_Weekday3Wed
        End Get
        Set(ByVal Value As String)
            m_Weekday3Wed = Value
        End Set
    End Property

    Public Property Weekday3Thu() As String
        Get
            Return m_Weekday3Thu
        End Get
        Set(ByVal Value As String)
            m_Weekday3Thu = Value
        End Set
    End Property

    Public Property Weekday3Fri() As String
        Get
            Return m_Weekday3Fri
        End Get
        Set(ByVal Value As String)
            m_Weekday3Fri = Value
        End Set
    End Property

    Public Property Weekday3Sat() As String
        Get
            ' The 3 in these names sets no length limit. A full day name assigned here is stored
            ' and returned without truncation, so any fixed-width layout depends on the texts
            ' actually assigned.
            Return m_Weekday3Sat
        End Get
        Set(ByVal Value As String)
            m_Weekday3Sat = Value
        End Set
    End Property

    ''' <summary>
    ''' The format strings are stored and returned verbatim. Nothing checks that a pattern is well
    ''' formed, or that the digit in the property name matches the number of decimals the pattern
    ''' produces.
    ''' </summary>
    Public Property StrDecimal1Format() As String
        Get
            ' If this holds Nothing or an empty string, Double.ToString treats the pattern as the
            ' general "G" format. For example, 2.5 then prints as "2.5", or "2,5" in a comma
            ' culture, rather than with a fixed count of decimals.
            Return m_strDecimal1Format
        End Get
        Set(ByVal Value As String)
            m_strDecimal1Format = Value
        End Set
    End Property

    Public Property StrDecimal2Format() As String
        Get
            ' If this held "0.00", 3.14159.ToString(StrDecimal2Format) would give "3.14" and 2
            ' would give "2.00". A pattern of "#.##" would give "3.14" and "2", because # drops
            ' zeros that are not needed.
            Return m_strDecimal2Format
        End Get
        Set(ByVal Value As String)
            m_strDecimal2Format = Value
        End Set
    End Property


    Public Property StrDecimal3Format() As String
        Get
            ' Custom numeric patterns round rather than cut off. With "0.000", the value 1.23456
            ' prints as "1.235", so a figure shown with this pattern can differ in its last digit
            ' from a truncated one.
            Return m_strDecimal3Format
        End Get
        Set(ByVal Value As String)
            m_strDecimal3Format = Value
        End Set
    End Property

    Public Property StrDecimal4Format() As String
        Get
            ' In a custom numeric pattern, the "." is replaced by the culture's decimal separator
            ' and a "," between digit placeholders inserts the culture's group separator. With
            ' "#,##0.0000", the value 1234.5 prints as "1,234.5000" in one culture and
            ' "1.234,5000" in another.
            Return m_strDecimal4Format
        End Get
        Set(ByVal Value As String)
            m_strDecimal4Format = Value
        End Set
    End Property

    Public Property StrDecimal5Format() As String
        Get
            ' A semicolon splits a custom numeric pattern into sections for positive, negative and
            ' zero values. If this held "0.00000;(0.00000)", the value -1 would print as
            ' "(1.00000)" with no minus sign.
            Return m_strDecimal5Format
        End Get
        Set(ByVal Value As String)
            m_strDecimal5Format = Value
        End Set
    End Property

    ''' <summary>
    ''' As with the decimal formats, no check is made here. For example, nothing confirms that
    ''' StrTimeFormat24 actually uses a 24-hour specifier, or that StrDateFormatDayNameNumber
    ''' includes both a day name and a number.
    ''' </summary>
    Public Property StrDateFormat() As String
        Get
            ' A pattern made of a single character is read as a standard format, not a custom one.
            ' If this holds "d", DateTime.ToString gives the culture's short date, not the day of
            ' the month. A lone day number needs "%d".
            Return m_strDateFormat
        End Get
        Set(ByVal Value As String)
            m_strDateFormat = Value
        End Set
    End Property

    Public Property StrDateFormatDayNameNumber() As String
        Get
            ' In a custom date pattern, "ddd" gives the culture's abbreviated day name and "dddd"
            ' the full one. Those names come from .NET culture data, not from the Weekday3
            ' properties above. A screen that mixes both sources reads consistently only if they
            ' agree.
            Return m_strDateFormatDayNameNumber
        End Get
        Set(ByVal Value As String)
            m_strDateFormatDayNameNumber = Value
        End Set
    End Property

    Public Property StrTimeFormat() As String
        Get
            ' If this holds "hh:mm tt", the time 14:05 prints as "02:05 PM" in an English culture.
            ' In a culture with no AM/PM designator, "tt" prints nothing, leaving only "02:05"
            ' with no way to tell morning from afternoon.
            Return m_strTimeFormat
        End Get
        Set(ByVal Value As String)
            m_strTimeFormat = Value
        End Set
    End Property

    Public Property StrTimeFormat24() As String
        Get
            ' With "HH:mm", 09:05 prints as "09:05" and 14:05 as "14:05". With "H:mm", the first
            ' becomes "9:05". A 12-hour "hh" here would print 14:05 as "02:05".
            Return m_strTimeFormat24
        End Get
        Set(ByVal Value As String)
            m_strTimeFormat24 = Value
        End Set
    End Property

    Public Property StrTimeFormatHourMinute() As String
        Get
            ' In a custom date and time pattern, ":" stands for the culture's time separator, not
            ' a literal colon. A pattern such as "HH:mm" can therefore print with a different
            ' separator in some cultures. "HH':'mm" forces a colon.
            Return m_strTimeFormatHourMinute
        End Get
        Set(ByVal Value As String)
            m_strTimeFormatHourMinute = Value
        End Set
    End Property

    ''' <summary>
    ''' StrCurrencyFormat and CurrencySymbol are separate values. Changing the symbol leaves any
    ''' symbol written into this format pattern unchanged.
    ''' </summary>
    Public Property StrCurrencyFormat() As String
        Get
            ' Characters that are not numeric pattern characters are copied literally. If this
            ' held "€0.00", the value 3.5 would print as "€3.50". A symbol containing "0", "#",
            ' "." or "," would be read as part of the number unless it is quoted in the pattern.
            Return m_strCurrencyFormat
        End Get
        Set(ByVal Value As String)
            m_strCurrencyFormat = Value
        End Set
    End Property


    ''' <summary>
    ''' This property's field is m_CostRateFormat, without the Str prefix the property name has.
    ''' Search for that field name when tracing writes to it.
    ''' </summary>
    Public Property StrCostRateFormat() As String
        Get
            Return m_CostRateFormat
        End Get
        Set(ByVal Value As String)
            m_CostRateFormat = Value
        End Set
    End Property


    ''' <summary>
    ''' The low and high alarm captions are independent texts. Nothing here orders or pairs them.
    ''' </summary>
    Public Property ChartLowAlarm() As String
        Get
            Return m_ChartLowAlarm
        End Get
        Set(ByVal Value As String)
            m_ChartLowAlarm = Value
        End Set
    End Property


    Public Property ChartHighAlarm() As String
        Get
            Return m_ChartHighAlarm
        End Get
        Set(ByVal Value As String)
            m_ChartHighAlarm = Value
        End Set
    End Property

    ''' <summary>
    ''' The RENLABEXCode texts, including the ones named after user names, passwords, ports and URLs, are
    ''' plain strings. Their setters only assign the field and do not touch any connection or
    ''' transfer state.
    ''' </summary>
    Public Property RENLABEXCodeModem() As String
        Get
            Return m_RENLABEXCodeModem
        End Get
        Set(ByVal Value As String)
            m_RENLABEXCodeModem = Value
        End Set
    End Property

    Public Property RENLABEXCodeNetworkAPN() As String
        Get
            Return m_RENLABEXCodeNetworkAPN
        End Get
        Set(ByVal Value As String)
            m_RENLABEXCodeNetworkAPN = Value
        End Set
    End Property

    Public Property RENLABEXCodeNetworkUserName() As String
        Get
            Return m_RENLABEXCodeNetworkUserName
        End Get
        Set(ByVal Value As String)
            m_RENLABEXCodeNetworkUserName = Value
        End Set
    End Property

    Public Property RENLABEXCodeNetworkPassword() As String
        Get
            Return m_RENLABEXCodeNetworkPassword
        End Get
        Set(ByVal Value As String)
            m_RENLABEXCodeNetworkPassword = Value
        End Set
    End Property

    Public Property RENLABEXCodeFTPURL() As String
        Get
            Return m_RENLABEXCodeFTPURL
        End Get
        Set(ByVal Value As String)
            m_RENLABEXCodeFTPURL = Value
        End Set
    End Property

    Public Property RENLABEXCodeFTPUserName() As String
        Get
            Return m_RENLABEXCodeFTPUserName
        End Get
        Set(ByVal Value As String)
            m_RENLABEXCodeFTPUserName = Value
        End Set
    End Property

    Public Property RENLABEXCodeFTPPassword() As String
        Get
            Return m_RENLABEXCodeFTPPassword
        End Get
        Set(ByVal Value As String)
            m_RENLABEXCodeFTPPassword = Value
        End Set
    End Property

    Public Property RENLABEXCodeFTPDirectory() As String
        Get
            Return m_RENLABEXCodeFTPDirectory
        End Get
        Set(ByVal Value As String)
            m_RENLABEXCodeFTPDirectory = Value
        End Set
    End Property

    ''' <summary>
    ''' This is held as a String like every other member here. No numeric range is checked when it
    ''' is set.
    ''' </summary>
    Public Property RENLABEXCodeFTPServerPort() As String
        Get
            ' A caller that needs the port as a number has to convert it. CInt("21") gives 21,
            ' while CInt on an empty string or on non-numeric text throws InvalidCastException, so
            ' the conversion, not this property, is where a bad value fails.
            Return m_RENLABEXCodeFTPServerPort
        End Get
        Set(ByVal Value As String)
            m_RENLABEXCodeFTPServerPort = Value
        End Set
    End Property

    Public Property RENLABEXCodeDataFileTransfer() As String
        Get
            Return m_RENLABEXCodeDataFileTransfer
        End Get
        Set(ByVal Value As String)
            m_RENLABEXCodeDataFileTransfer = Value
        End Set
    End Property

    Public Property RENLABEXCodeStatusFileTransfer() As String
        Get
            Return m_RENLABEXCodeStatusFileTransfer
        End Get
        Set(ByVal Value As String)
            m_RENLABEXCodeStatusFileTransfer = Value
        End Set
    End Property


    Public Property RENLABEXCodeTransferComplete() As String
        Get
            Return m_RENLABEXCodeTransferComplete
        End Get
        Set(ByVal Value As String)
            m_RENLABEXCodeTransferComplete = Value
        End Set
    End Property

    Public Property RENLABEXCodeNoStatus() As String
        Get
            Return m_RENLABEXCodeNoStatus
        End Get
        Set(ByVal Value As String)
            m_RENLABEXCodeNoStatus = Value
        End Set
    End Property

    Public Property RENLABEXUnknownServerName() As String
        Get
            ' If the reading code fills in a server name with String.Format, any "{0}" in this
            ' text is replaced by the argument. A stray single "{" or "}" in a translation makes
            ' String.Format throw FormatException at the moment the message is shown.
            Return m_RENLABEXUnknownServerName
        End Get
        Set(ByVal Value As String)
            m_RENLABEXUnknownServerName = Value
        End Set
    End Property


    ''' <summary>
    ''' Each FTP folder error text is a separate field. Setting one leaves the others as they were.
    ''' </summary>
    Public Property FTPErrorDownloadsFolder() As String
        Get
            ' These are message texts, not paths. Nothing here creates, checks or names a folder,
            ' so translating a message cannot affect which folder any transfer uses.
            Return m_FTPErrorDownloadsFolder
        End Get
        Set(ByVal Value As String)
            m_FTPErrorDownloadsFolder = Value
        End Set
    End Property


    Public Property FTPErrorServerDownloadsFolder() As String
        Get
            Return m_FTPErrorServerDownloadsFolder
        End Get
        Set(ByVal Value As String)
            m_FTPErrorServerDownloadsFolder = Value
        End Set
    End Property


    Public Property FTPErrorProcessedFilesFolder() As String
        Get
            Return m_FTPErrorProcessedFilesFolder
        End Get
        Set(ByVal Value As String)
            m_FTPErrorProcessedFilesFolder = Value
        End Set
    End Property

    Public Property FTPErrorFailedFilesFolder() As String
        Get
            Return m_FTPErrorFailedFilesFolder
        End Get
        Set(ByVal Value As String)
            m_FTPErrorFailedFilesFolder = Value
        End Set
    End Property

    Public Property FTPErrorStatusFilesFolder() As String
        Get
            Return m_FTPErrorStatusFilesFolder
        End Get
        Set(ByVal Value As String)
            m_FTPErrorStatusFilesFolder = Value
        End Set
    End Property


    ''' <summary>
    ''' The three synch error messages are stored as separate pieces. Nothing here joins them, so
    ''' whatever reads them decides their order and the separators between them.
    ''' </summary>
    Public Property FTPSynchErrorMessage1() As String
        Get
            ' Joining the three with & treats a Nothing piece as empty. If FTPSynchErrorMessage2
            ' is unassigned, FTPSynchErrorMessage1 & FTPSynchErrorMessage2 & FTPSynchErrorMessage3
            ' gives the first and third pieces run together, with no separator and no error.
            Return m_FTPSynchErrorMessage1
        End Get
        Set(ByVal Value As String)
            m_FTPSynchErrorMessage1 = Value
        End Set
    End Property


    Public Property FTPSynchErrorMessage2() As String
        Get
            Return m_FTPSynchErrorMessage2
        End Get
        Set(ByVal Value As String)
            m_FTPSynchErrorMessage2 = Value
        End Set
    End Property


    Public Property FTPSynchErrorMessage3() As String
        Get
            Return m_FTPSynchErrorMessage3
        End Get
        Set(ByVal Value As String)
            m_FTPSynchErrorMessage3 = Value
        End Set
    End Property

    ''' <summary>
    ''' Same three-part arrangement as the synch error messages. The three pieces are stored
    ''' separately and never combined here.
    ''' </summary>
    Public Property FTPSurveyUpdateMessage1() As String
        Get
            Return m_FTPSurveyUpdateMessage1
        End Get
        Set(ByVal Value As String)
            m_FTPSurveyUpdateMessage1 = Value
        End Set
    End Property


    Public Property FTPSurveyUpdateMessage2() As String
        Get
            ' Line breaks between the pieces come only from the texts themselves or from the code
            ' that joins them. A piece meant to start on a new line has to carry vbCrLf itself, or
            ' have it added where the message is built.
            Return m_FTPSurveyUpdateMessage2
        End Get
        Set(ByVal Value As String)
            m_FTPSurveyUpdateMessage2 = Value
        End Set
    End Property


    Public Property FTPSurveyUpdateMessage3() As String
        Get
            Return m_FTPSurveyUpdateMessage3
        End Get
        Set(ByVal Value As String)
            m_FTPSurveyUpdateMessage3 = Value
        End Set
    End Property


    ''' <summary>
    ''' Same three-part arrangement again. Each numbered piece must be assigned for the full message
    ''' to change language.
    ''' </summary>
    Public Property FTPNewSurveyMessage1() As String
        Get
            Return m_FTPNewSurveyMessage1
        End Get
        Set(ByVal Value As String)
            m_FTPNewSurveyMessage1 = Value
        End Set
    End Property


    Public Property FTPNewSurveyMessage2() As String
        Get
            Return m_FTPNewSurveyMessage2
        End Get
        Set(ByVal Value As String)
            m_FTPNewSurveyMessage2 = Value
        End Set
    End Property


    Public Property FTPNewSurveyMessage3() As String
        Get
            Return m_FTPNewSurveyMessage3
        End Get
        Set(ByVal Value As String)
            m_FTPNewSurveyMessage3 = Value
        End Set
    End Property


    Public Property FTPUnknownLoggerType() As String
        Get
            ' No logger type name is kept here. If the message is meant to say which type was not
            ' recognised, the reading code has to supply that name itself.
            Return m_FTPUnknownLoggerType
        End Get
        Set(ByVal Value As String)
            m_FTPUnknownLoggerType = Value
        End Set
    End Property

    ''' <summary>
    ''' The recommendation texts are independent. Nothing here selects one of them for a given
    ''' failure.
    ''' </summary>
    Public Property FTPRecommendCheckNetwork() As String
        Get
            Return m_FTPRecommendCheckNetwork
        End Get
        Set(ByVal Value As String)
            m_FTPRecommendCheckNetwork = Value
        End Set
    End Property

    Public Property FTPRecommendCheckURL() As String
        Get
            Return m_FTPRecommendCheckURL
        End Get
        Set(ByVal Value As String)
            m_FTPRecommendCheckURL = Value
        End Set
    End Property

    Public Property FTPRecommendCheckCredentials() As String
        Get
            Return m_FTPRecommendCheckCredentials
        End Get
        Set(ByVal Value As String)
            m_FTPRecommendCheckCredentials = Value
        End Set
    End Property

    Public Property FTPRecommendTryAgain() As String
        Get
            Return m_FTPRecommendTryAgain
        End Get
        Set(ByVal Value As String)
            m_FTPRecommendTryAgain = Value
        End Set
    End Property


    Public Property FTPRecommendUnidentified() As String
        Get
            Return m_FTPRecommendUnidentified
        End Get
        Set(ByVal Value As String)
            m_FTPRecommendUnidentified = Value
        End Set
    End Property

    ''' <summary>
    ''' LoggerLoggingOn, LoggerLoggingOff and LoggerNoCommunication are three fixed status words.
    ''' Nothing here maps a flag to them, so a caller holding a Boolean has to choose, for example
    ''' If logging Then LoggerLoggingOn Else LoggerLoggingOff.
    ''' </summary>
    Public Property LoggerLoggingOn() As String
        Get
            Return m_loggerLoggingOn
        End Get
        Set(ByVal Value As String)
            m_loggerLoggingOn = Value
        End Set
    End Property


    Public Property LoggerNoCommunication() As String
        Get
            Return m_loggerNoCommunication
        End Get
        Set(ByVal Value As String)
            m_loggerNoCommunication = Value
        End Set
    End Property

    Public Property LoggerLoggingOff() As String
        Get
            Return m_loggerLoggingOff
        End Get
        Set(ByVal Value As String)
            m_loggerLoggingOff = Value
        End Set
    End Property

    ''' <summary>
    ''' The five numbered logger messages are separate fields. The digit in each name implies no
    ''' order or relation that this class enforces.
    ''' </summary>
    Public Property LoggerMsg1() As String
        Get
            Return m_loggerMsg1
        End Get
        Set(ByVal Value As String)
            m_loggerMsg1 = Value
        End Set
    End Property

    Public Property LoggerMsg2() As String
        Get
            Return m_loggerMsg2
        End Get
        Set(ByVal Value As String)
            m_loggerMsg2 = Value
        End Set
    End Property

    Public Property LoggerMsg3() As String
        Get
            Return m_loggerMsg3
        End Get
        Set(ByVal Value As String)
            m_loggerMsg3 = Value
        End Set
    End Property

    Public Property LoggerMsg4() As String
        Get
            Return m_loggerMsg4
        End Get
        Set(ByVal Value As String)
            m_loggerMsg4 = Value
        End Set
    End Property

    Public Property LoggerMsg5() As String
        Get
            Return m_loggerMsg5
        End Get
        Set(ByVal Value As String)
            m_loggerMsg5 = Value
        End Set
    End Property

    ''' <summary>
    ''' Each survey-view toolbar button can have both a caption and a separate TTT text, for example
    ''' ProSurveyViewOptionsToolStripButton and ProSurveyViewOptionsToolStripButtonTTT. Both must be
    ''' assigned; one is never derived from the other.
    ''' </summary>
    Public Property ProSurveyViewZoominToolStripButtonTTT() As String
        Get
            ' This name uses "Zoomin" with a lower-case i, while its neighbour uses "ZoomOut". VB
            ' code that writes ZoomIn still binds, since identifiers are case-insensitive.
            ' Type.GetProperty is case-sensitive by default, so a name looked up by reflection
            ' from a string must match "Zoomin" exactly.
            Return m_proSurveyViewZoominToolStripButtonTTT
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewZoominToolStripButtonTTT = Value
        End Set
    End Property

    Public Property ProSurveyViewZoomOutToolStripButtonTTT() As String
        Get
            Return m_proSurveyViewZoomOutToolStripButtonTTT
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewZoomOutToolStripButtonTTT = Value
        End Set
    End Property

    Public Property ProSurveyViewCrossHairToolStripButtonTTT() As String
        Get
            Return m_proSurveyViewCrossHairToolStripButtonTTT
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewCrossHairToolStripButtonTTT = Value
        End Set
    End Property

    Public Property ProSurveyViewArrowToolStripButtonTTT() As String
        Get
            Return m_proSurveyViewArrowToolStripButtonTTT
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewArrowToolStripButtonTTT = Value
        End Set
    End Property

    Public Property ProSurveyViewOptionsToolStripButton() As String
        Get
            Return m_proSurveyViewOptionsToolStripButton
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewOptionsToolStripButton = Value
        End Set
    End Property

    Public Property ProSurveyViewOptionsToolStripButtonTTT() As String
        Get
            Return m_proSurveyViewOptionsToolStripButtonTTT
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewOptionsToolStripButtonTTT = Value
        End Set
    End Property

    Public Property ProSurveyViewAlarmsToolStripButtonTTT() As String
        Get
            Return m_proSurveyViewAlarmsToolStripButtonTTT
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewAlarmsToolStripButtonTTT = Value
        End Set
    End Property

    Public Property ProSurveyViewGridToolStripButton() As String
        Get
            Return m_proSurveyViewGridToolStripButton
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewGridToolStripButton = Value
        End Set
    End Property

    Public Property ProSurveyViewGridToolStripButtonTTT() As String
        Get
            Return m_proSurveyViewGridToolStripButtonTTT
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewGridToolStripButtonTTT = Value
        End Set
    End Property

    Public Property ProSurveyViewLblCoords() As String
        Get
            Return m_proSurveyViewLblCoords
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewLblCoords = Value
        End Set
    End Property

    ''' <summary>
    ''' The HT texts for the survey-view columns are stored separately from the general captions
    ''' such as Cost and Energy. Changing Cost does not change ProSurveyViewCostHT.
    ''' </summary>
    Public Property ProSurveyViewColumn1HT() As String
        Get
            ' The 1 and 2 in Column1HT and Column2HT are not turned into column indexes by any
            ' code here. Whichever code fills a grid decides which header goes on which column.
            Return m_proSurveyViewColumn1HT
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewColumn1HT = Value
        End Set
    End Property

    Public Property ProSurveyViewColumn2HT() As String
        Get
            Return m_proSurveyViewColumn2HT
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewColumn2HT = Value
        End Set
    End Property

    Public Property ProSurveyViewCountHT() As String
        Get
            Return m_proSurveyViewCountHT
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewCountHT = Value
        End Set
    End Property

    Public Property ProSurveyViewDateTimeHT() As String
        Get
            Return m_proSurveyViewDateTimeHT
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewDateTimeHT = Value
        End Set
    End Property

    Public Property ProSurveyViewCostHT() As String
        Get
            Return m_proSurveyViewCostHT
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewCostHT = Value
        End Set
    End Property

    Public Property ProSurveyViewEnergyHT() As String
        Get
            Return m_proSurveyViewEnergyHT
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewEnergyHT = Value
        End Set
    End Property

    Public Property ProSurveyViewPowerHT() As String
        Get
            Return m_proSurveyViewPowerHT
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewPowerHT = Value
        End Set
    End Property

    Public Property ProSurveyViewCurrentHT() As String
        Get
            Return m_proSurveyViewCurrentHT
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewCurrentHT = Value
        End Set
    End Property

    Public Property ProSurveyViewBtnRecalc() As String
        Get
            Return m_proSurveyViewBtnRecalc
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewBtnRecalc = Value
        End Set
    End Property

    Public Property ProSurveyViewLabel1() As String
        Get
            Return m_proSurveyViewLabel1
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewLabel1 = Value
        End Set
    End Property

    ''' <summary>
    ''' These checkbox captions are distinct from ChartLowAlarm and ChartHighAlarm. The two pairs
    ''' are set independently.
    ''' </summary>
    Public Property ProSurveyViewChkLowAlarm() As String
        Get
            Return m_proSurveyViewChkLowAlarm
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewChkLowAlarm = Value
        End Set
    End Property

    Public Property ProSurveyViewChkHighAlarm() As String
        Get
            Return m_proSurveyViewChkHighAlarm
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewChkHighAlarm = Value
        End Set
    End Property

    Public Property ProSurveyViewLabel2() As String
        Get
            Return m_proSurveyViewLabel2
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewLabel2 = Value
        End Set
    End Property

    Public Property ProSurveyViewText() As String
        Get
            Return m_proSurveyViewText
        End Get
        Set(ByVal Value As String)
            m_proSurveyViewText = Value
        End Set
    End Property

    Public Property ProSurveyThreePhase() As String
        Get
            Return m_proSurveyThreePhase
        End Get
        Set(ByVal Value As String)
            m_proSurveyThreePhase = Value
        End Set
    End Property

    Public Property ProSurveySupply() As String
        Get
            Return m_proSurveySupply
        End Get
        Set(ByVal Value As String)
            m_proSurveySupply = Value
        End Set
    End Property

    Public Property ProSurveyVoltage() As String
        Get
            Return m_proSurveyVoltage
        End Get
        Set(ByVal Value As String)
            m_proSurveyVoltage = Value
        End Set
    End Property

    Public Property ProSurveyPowerFactor() As String
        Get
            Return m_proSurveyPowerFactor
        End Get
        Set(ByVal Value As String)
            m_proSurveyPowerFactor = Value
        End Set
    End Property

    Public Property ProSurveyVoltagePhase() As String
        Get
            Return m_proSurveyVoltagePhase
        End Get
        Set(ByVal Value As String)
            m_proSurveyVoltagePhase = Value
        End Set
    End Property


    ''' <summary>
    ''' One multiplier caption per phase, each with its own field. As with the phase current
    ''' captions, all three must be assigned.
    ''' </summary>
    Public Property ProSurveyPhase1CurrentMultiplier() As String
        Get
            ' These hold caption text only, with no multiplier value stored beside them. Changing
            ' a caption never rescales a reading, and a reading's multiplier has to come from
            ' somewhere other than these properties.
            Return m_proSurveyPhase1CurrentMultiplier
        End Get
        Set(ByVal Value As String)
            m_proSurveyPhase1CurrentMultiplier = Value
        End Set
    End Property

    Public Property ProSurveyPhase2CurrentMultiplier() As String
        Get
            Return m_proSurveyPhase2CurrentMultiplier
        End Get
        Set(ByVal Value As String)
            m_proSurveyPhase2CurrentMultiplier = Value
        End Set
    End Property

    Public Property ProSurveyPhase3CurrentMultiplier() As String
        Get
            Return m_proSurveyPhase3CurrentMultiplier
        End Get
        Set(ByVal Value As String)
            m_proSurveyPhase3CurrentMultiplier = Value
        End Set
    End Property

    Public Property ProSurveyNo() As String
        Get
            Return m_proSurveyNo
        End Get
        Set(ByVal Value As String)
            m_proSurveyNo = Value
        End Set
    End Property

    Public Property ProSurveyDateTime() As String
        Get
            Return m_proSurveyDateTime
        End Get
        Set(ByVal Value As String)
            m_proSurveyDateTime = Value
        End Set
    End Property

    Public Property ProSurveyThreeDToolStripButtonTTT() As String
        Get
            Return m_proSurveyThreeDToolStripButtonTTT
        End Get
        Set(ByVal Value As String)
            m_proSurveyThreeDToolStripButtonTTT = Value
        End Set
    End Property

    ''' <summary>
    ''' Lbl2 is declared before Lbl1. The order of declaration has no effect, because each is read
    ''' by name.
    ''' </summary>
    Public Property ProSurveyToolStripLbl2() As String
        Get
            Return m_proSurveyToolStripLbl2
        End Get
        Set(ByVal Value As String)
            m_proSurveyToolStripLbl2 = Value
        End Set
    End Property

    Public Property ProSurveyToolStripLbl1() As String
        Get
            Return m_proSurveyToolStripLbl1
        End Get
        Set(ByVal Value As String)
            m_proSurveyToolStripLbl1 = Value
        End Set
    End Property

    Public Property ProSurveyLblInterval() As String
        Get
            ' The interval caption holds no number. Nothing here joins it to an interval value or
            ' to a unit such as Seconds, Minutes or Hours, so the caller builds the full label.
            Return m_proSurveyLblInterval
        End Get
        Set(ByVal Value As String)
            m_proSurveyLblInterval = Value
        End Set
    End Property


    ''' <summary>
    ''' Menu captions are held separately from the toolbar and context-menu texts for the same
    ''' action. For example, MnuEditCopy, TsbCopy and nothing else share a field, so each must be
    ''' assigned.
    ''' </summary>
    Public Property MnuEdit() As String
        Get
            ' If these texts are given to a ToolStripMenuItem's Text, a single & marks the next
            ' letter as the access key and && shows a literal ampersand. A translation that needs
            ' a visible ampersand must therefore double it.
            Return m_mnuEdit
        End Get
        Set(ByVal Value As String)
            m_mnuEdit = Value
        End Set
    End Property

    Public Property MnuEditCopy() As String
        Get
            Return m_mnuEditCopy
        End Get
        Set(ByVal Value As String)
            m_mnuEditCopy = Value
        End Set
    End Property

    Public Property MnuEditCut() As String
        Get
            Return m_mnuEditCut
        End Get
        Set(ByVal Value As String)
            m_mnuEditCut = Value
        End Set
    End Property

    Public Property MnuEditPaste() As String
        Get
            Return m_mnuEditPaste
        End Get
        Set(ByVal Value As String)
            m_mnuEditPaste = Value
        End Set
    End Property

    Public Property MnuEditSelectAll() As String
        Get
            Return m_mnuEditSelectAll
        End Get
        Set(ByVal Value As String)
            m_mnuEditSelectAll = Value
        End Set
    End Property


    ''' <summary>
    ''' Access-key letters travel inside the texts, so after translation two captions in the same
    ''' menu can end up with the same &amp; letter. Nothing here checks the menu texts against each
    ''' other for such a clash.
    ''' </summary>
    Public Property MnuFile() As String
        Get
            Return m_mnuFile
        End Get
        Set(ByVal Value As String)
            m_mnuFile = Value
        End Set
    End Property

    Public Property MnuFileDelete() As String
        Get
            Return m_mnuFileDelete
        End Get
        Set(ByVal Value As String)
            m_mnuFileDelete = Value
        End Set
    End Property

    Public Property MnuFileExit() As String
        Get
            Return m_mnuFileExit
        End Get
        Set(ByVal Value As String)
            m_mnuFileExit = Value
        End Set
    End Property

    Public Property MnuFileExport() As String
        Get
            Return m_mnuFileExport
        End Get
        Set(ByVal Value As String)
            m_mnuFileExport = Value
        End Set
    End Property

    Public Property MnuFileOpen() As String
        Get
            Return m_mnuFileOpen
        End Get
        Set(ByVal Value As String)
            m_mnuFileOpen = Value
        End Set
    End Property

    Public Property MnuFilePageSetup() As String
        Get
            Return m_mnuFilePageSetup
        End Get
        Set(ByVal Value As String)
            m_mnuFilePageSetup = Value
        End Set
    End Property

    Public Property MnuFilePrint() As String
        Get
            Return m_mnuFilePrint
        End Get
        Set(ByVal Value As String)
            m_mnuFilePrint = Value
        End Set
    End Property

    ''' <summary>
    ''' MnuFilePrint and MnuFilePrintReport are two captions with two fields. Translating one leaves
    ''' the other, so a File menu can show a translated Print beside an untranslated Print Report.
    ''' </summary>
    Public Property MnuFilePrintReport() As String
        Get
            Return m_mnuFilePrintReport
        End Get
        Set(ByVal Value As String)
            m_mnuFilePrintReport = Value
        End Set
    End Property

    Public Property MnuFileSave() As String
        Get
            Return m_mnuFileSave
        End Get
        Set(ByVal Value As String)
            m_mnuFileSave = Value
        End Set
    End Property

    Public Property MnuFileSaveAs() As String
        Get
            Return m_mnuFileSaveAs
        End Get
        Set(ByVal Value As String)
            m_mnuFileSaveAs = Value
        End Set
    End Property

    Public Property MnuHelp() As String
        Get
            Return m_mnuHelp
        End Get
        Set(ByVal Value As String)
            m_mnuHelp = Value
        End Set
    End Property

    Public Property MnuHelpAbout() As String
        Get
            Return m_mnuHelpAbout
        End Get
        Set(ByVal Value As String)
            m_mnuHelpAbout = Value
        End Set
    End Property

    ''' <summary>
    ''' This stores only the caption text of the menu entry. No address is derived from it or stored
    ''' with it here, so translating it cannot change where any link leads.
    ''' </summary>
    Public Property MnuHelpWebSite() As String
        Get
            Return m_mnuHelpWebSite
        End Get
        Set(ByVal Value As String)
            m_mnuHelpWebSite = Value
        End Set
    End Property

    Public Property MnuLogger() As String
        Get
            Return m_mnuLogger
        End Get
        Set(ByVal Value As String)
            m_mnuLogger = Value
        End Set
    End Property

    ''' <summary>
    ''' MnuLoggerDiscover, TsbDiscover, DiscoverLoggerToolStripMenuItem and
    ''' DiscoverLoggersToolStripMenuItem are four separate discover texts. Each place that shows one
    ''' reads its own property, so all four must be set for a language switch to reach every
    ''' control.
    ''' </summary>
    Public Property MnuLoggerDiscover() As String
        Get
            Return m_mnuLoggerDiscover
        End Get
        Set(ByVal Value As String)
            m_mnuLoggerDiscover = Value
        End Set
    End Property

    Public Property MnuLoggerDownload() As String
        Get
            Return m_mnuLoggerDownload
        End Get
        Set(ByVal Value As String)
            m_mnuLoggerDownload = Value
        End Set
    End Property

    Public Property MnuLoggerSetup() As String
        Get
            Return m_mnuLoggerSetup
        End Get
        Set(ByVal Value As String)
            m_mnuLoggerSetup = Value
        End Set
    End Property

    Public Property MnuLoggerStatus() As String
        Get
            Return m_mnuLoggerStatus
        End Get
        Set(ByVal Value As String)
            m_mnuLoggerStatus = Value
        End Set
    End Property

    Public Property MnuTools() As String
        Get
            Return m_mnuTools
        End Get
        Set(ByVal Value As String)
            m_mnuTools = Value
        End Set
    End Property

    ''' <summary>
    ''' MnuToolsOptions is unrelated to ProSurveyViewOptionsToolStripButton and its TTT text. The
    ''' same word in two places needs two assignments.
    ''' </summary>
    Public Property MnuToolsOptions() As String
        Get
            Return m_mnuToolsOptions
        End Get
        Set(ByVal Value As String)
            m_mnuToolsOptions = Value
        End Set
    End Property

    Public Property MnuView() As String
        Get
            Return m_mnuView
        End Get
        Set(ByVal Value As String)
            m_mnuView = Value
        End Set
    End Property

    Public Property MnuViewList() As String
        Get
            Return m_mnuViewList
        End Get
        Set(ByVal Value As String)
            m_mnuViewList = Value
        End Set
    End Property

    Public Property MnuViewLoggers() As String
        Get
            Return m_mnuViewLoggers
        End Get
        Set(ByVal Value As String)
            m_mnuViewLoggers = Value
        End Set
    End Property

    Public Property MnuViewRefresh() As String
        Get
            Return m_mnuViewRefresh
        End Get
        Set(ByVal Value As String)
            m_mnuViewRefresh = Value
        End Set
    End Property

    ''' <summary>
    ''' MnuViewStatusBar and MnuViewToolbar hold caption text only. Whether the status bar or
    ''' toolbar is shown, or whether the entry is checked, is not kept in these properties.
    ''' </summary>
    Public Property MnuViewStatusBar() As String
        Get
            Return m_mnuViewStatusBar
        End Get
        Set(ByVal Value As String)
            m_mnuViewStatusBar = Value
        End Set
    End Property

    Public Property MnuViewToolbar() As String
        Get
            Return m_mnuViewToolbar
        End Get
        Set(ByVal Value As String)
            m_mnuViewToolbar = Value
        End Set
    End Property


    Public Property MnuWindow() As String
        Get
            Return m_mnuWindow
        End Get
        Set(ByVal Value As String)
            m_mnuWindow = Value
        End Set
    End Property

    Public Property MnuWindowArrange() As String
        Get
            Return m_mnuWindowArrange
        End Get
        Set(ByVal Value As String)
            m_mnuWindowArrange = Value
        End Set
    End Property

    Public Property MnuWindowCascade() As String
        Get
            Return m_mnuWindowCascade
        End Get
        Set(ByVal Value As String)
            m_mnuWindowCascade = Value
        End Set
    End Property

    ''' <summary>
    ''' TileH and TileV are separate captions. Swapping their texts would swap only what the two
    ''' entries say, since nothing here acts on any window layout.
    ''' </summary>
    Public Property MnuWindowTileH() As String
        Get
            Return m_mnuWindowTileH
        End Get
        Set(ByVal Value As String)
            m_mnuWindowTileH = Value
        End Set
    End Property

    Public Property MnuWindowTileV() As String
        Get
            Return m_mnuWindowTileV
        End Get
        Set(ByVal Value As String)
            m_mnuWindowTileV = Value
        End Set
    End Property

    ''' <summary>
    ''' Toolbar texts are independent of the matching menu captions. Changing TsbDownload leaves
    ''' MnuLoggerDownload as it was.
    ''' </summary>
    Public Property TsbDiscover() As String
        Get
            Return m_tsbDiscover
        End Get
        Set(ByVal Value As String)
            m_tsbDiscover = Value
        End Set
    End Property

    Public Property TsbDownload() As String
        Get
            Return m_tsbDownload
        End Get
        Set(ByVal Value As String)
            m_tsbDownload = Value
        End Set
    End Property

    Public Property TsbStatus() As String
        Get
            Return m_tsbStatus
        End Get
        Set(ByVal Value As String)
            m_tsbStatus = Value
        End Set
    End Property

    Public Property TsbSetup() As String
        Get
            Return m_tsbSetup
        End Get
        Set(ByVal Value As String)
            m_tsbSetup = Value
        End Set
    End Property

    Public Property TsbOpen() As String
        Get
            Return m_tsbOpen
        End Get
        Set(ByVal Value As String)
            m_tsbOpen = Value
        End Set
    End Property

    Public Property TsbSave() As String
        Get
            Return m_tsbSave
        End Get
        Set(ByVal Value As String)
            m_tsbSave = Value
        End Set
    End Property

    Public Property TsbPrint() As String
        Get
            Return m_tsbPrint
        End Get
        Set(ByVal Value As String)
            m_tsbPrint = Value
        End Set
    End Property

    Public Property TsbCut() As String
        Get
            Return m_tsbCut
        End Get
        Set(ByVal Value As String)
            m_tsbCut = Value
        End Set
    End Property

    Public Property TsbCopy() As String
        Get
            Return m_tsbCopy
        End Get
        Set(ByVal Value As String)
            m_tsbCopy = Value
        End Set
    End Property

    Public Property TsbPaste() As String
        Get
            Return m_tsbPaste
        End Get
        Set(ByVal Value As String)
            m_tsbPaste = Value
        End Set
    End Property

    Public Property TsbExcel() As String
        Get
            Return m_tsbExcel
        End Get
        Set(ByVal Value As String)
            m_tsbExcel = Value
        End Set
    End Property

    Public Property TsbWord() As String
        Get
            Return m_tsbWord
        End Get
        Set(ByVal Value As String)
            m_tsbWord = Value
        End Set
    End Property

    ''' <summary>
    ''' TsbEMail holds only the button text. No address, subject or message body is kept with it.
    ''' </summary>
    Public Property TsbEMail() As String
        Get
            Return m_tsbEMail
        End Get
        Set(ByVal Value As String)
            m_tsbEMail = Value
        End Set
    End Property

    ''' <summary>
    ''' TsbHelp, MnuHelp and MnuHelpAbout are three independent texts. Translating the Help menu
    ''' does not translate the Help toolbar button.
    ''' </summary>
    Public Property TsbHelp() As String
        Get
            Return m_tsbHelp
        End Get
        Set(ByVal Value As String)
            m_tsbHelp = Value
        End Set
    End Property


    ''' <summary>
    ''' DiscoverLoggerToolStripMenuItem and DiscoverLoggersToolStripMenuItem differ only by the
    ''' plural s. They back two different fields, so setting one does not affect the other.
    ''' </summary>
    Public Property DiscoverLoggerToolStripMenuItem() As String
        Get
            Return m_discoverLoggerToolStripMenuItem
        End Get
        Set(ByVal Value As String)
            m_discoverLoggerToolStripMenuItem = Value
        End Set
    End Property


    Public Property DiscoverLoggersToolStripMenuItem() As String
        Get
            Return m_discoverLoggersToolStripMenuItem
        End Get
        Set(ByVal Value As String)
            m_discoverLoggersToolStripMenuItem = Value
        End Set
    End Property

    ''' <summary>
    ''' The context-menu texts are separate from the main menu texts for the same actions. For
    ''' example, CmnuTreeLoggerDownload and MnuLoggerDownload are assigned independently.
    ''' </summary>
    Public Property CmnuListSurveysOpen() As String
        Get
            ' CmnuListSurveysOpen, MnuFileOpen and TsbOpen each back their own field. The same
            ' open action can therefore be labelled three different ways if only some of them are
            ' assigned.
            Return m_cmnuListSurveysOpen
        End Get
        Set(ByVal Value As String)
            m_cmnuListSurveysOpen = Value
        End Set
    End Property

    Public Property CmnuListSurveysDelete() As String
        Get
            Return m_cmnuListSurveysDelete
        End Get
        Set(ByVal Value As String)
            m_cmnuListSurveysDelete = Value
        End Set
    End Property

    Public Property CmnuTreeLoggerStatus() As String
        Get
            Return m_cmnuTreeLoggerStatus
        End Get
        Set(ByVal Value As String)
            m_cmnuTreeLoggerStatus = Value
        End Set
    End Property

    ''' <summary>
    ''' The name uses "SetUp", while MnuLoggerSetup and TsbSetup use "Setup". VB code binds to it
    ''' under either casing, but a lookup by name in a case-sensitive API must use "SetUp" exactly.
    ''' </summary>
    Public Property CmnuTreeLoggerSetUp() As String
        Get
            Return m_cmnuTreeLoggerSetUp
        End Get
        Set(ByVal Value As String)
            m_cmnuTreeLoggerSetUp = Value
        End Set
    End Property

    Public Property CmnuTreeLoggerDownload() As String
        Get
            Return m_cmnuTreeLoggerDownload
        End Get
        Set(ByVal Value As String)
            m_cmnuTreeLoggerDownload = Value
        End Set
    End Property

    ''' <summary>
    ''' CmnuTreeLoggerReadings has no matching main-menu or toolbar property among the menu and
    ''' toolbar texts here. Its translation comes only from this one assignment.
    ''' </summary>
    Public Property CmnuTreeLoggerReadings() As String
        Get
            Return m_cmnuTreeLoggerReadings
        End Get
        Set(ByVal Value As String)
            m_cmnuTreeLoggerReadings = Value
        End Set
    End Property

    ''' <summary>
    ''' The FTP server edit and delete captions are separate from MnuFileDelete and
    ''' CmnuListSurveysDelete. Each delete caption has to be assigned on its own.
    ''' </summary>
    Public Property CmnuFTPServerEdit() As String
        Get
            ' CmnuFTPServerEdit is separate from MnuEdit. MnuEdit names a menu, while this is a
            ' context-menu entry, and changing either leaves the other as it was.
            Return m_cmnuFTPServerEdit
        End Get
        Set(ByVal Value As String)
            m_cmnuFTPServerEdit = Value
        End Set
    End Property

    Public Property CmnuFTPServerDelete() As String
        Get
            ' This is the last of the delete captions. Together with MnuFileDelete and
            ' CmnuListSurveysDelete, it makes three delete texts, each of which a language switch
            ' must assign for every delete entry to change.
            Return m_cmnuFTPServerDelete
        End Get
        Set(ByVal Value As String)
            m_cmnuFTPServerDelete = Value
        End Set
    End Property


End Class
