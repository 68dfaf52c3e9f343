' Holds the display text for the survey tab pages, the survey form, the survey data form and the
' system information screen as read/write String properties on the partial class
' ApplicationStrings, which inherits GarviFen.Language. Every property in the file is a plain
' pass-through: Get returns its own m_ field, and Set stores the given value unchanged. There is
' no validation, trimming, formatting or change notification, so Nothing, an empty string or a
' duplicate text is kept exactly as assigned. The only state is the set of backing fields, one per
' property, and reading a property gives back whatever was last stored in its field. Option
' Explicit On makes every name used here need a declaration, so a misspelt field name in a getter
' or setter fails to compile instead of quietly becoming an implicit local variable.
Option Explicit On

Partial Public Class ApplicationStrings
    Inherits GarviFen.Language

#Region "Metering Point plus survey 'Chart','Data', 'Statistics','Cost','Alarm' and 'Summary' tabs"

    ''' <summary>
    ''' Starts the text shared by the survey tab pages. A value assigned here is what any later read
    ''' of this property returns, because nothing is computed or cached between the setter and the
    ''' getter.
    ''' </summary>
    Public Property SurveyCommonStandardDeviation() As String
        Get
            Return m_surveyCommonStandardDeviation
        End Get
        Set(ByVal value As String)
            m_surveyCommonStandardDeviation = value
        End Set
    End Property

    ''' <summary>
    ''' Independent of SurveyCommonStandardDeviation: each property writes only its own field, so
    ''' assigning one never changes the other.
    ''' </summary>
    Public Property SurveyCommonOverallValue() As String
        Get
            Return m_surveyCommonOverallValue
        End Get
        Set(ByVal value As String)
            m_surveyCommonOverallValue = value
        End Set
    End Property

    ''' <summary>
    ''' The setter accepts text of any length, including line breaks, because no check is applied
    ''' before the field is overwritten.
    ''' </summary>
    Public Property SurveyCommonSummaryNotes() As String
        Get
            Return m_surveyCommonSummaryNotes
        End Get
        Set(ByVal value As String)
            m_surveyCommonSummaryNotes = value
        End Set
    End Property

    ''' <summary>
    ''' The TTT suffix is only part of the name. This property behaves like the others and keeps its
    ''' own field, so its text is separate from SurveyCommonSummaryNotes above.
    ''' </summary>
    Public Property SurveyCommonSummaryTTT() As String
        Get
            Return m_surveyCommonSummaryTTT
        End Get
        Set(ByVal value As String)
            m_surveyCommonSummaryTTT = value
        End Set
    End Property

    ''' <summary>
    ''' Msg1 to Msg6 are six separate properties, not an indexed list. Code that needs the third
    ''' message must name SurveyCommonMsg3 directly, and adding a seventh message takes a new field
    ''' plus a new property pair.
    ''' </summary>
    Public Property SurveyCommonMsg1() As String
        Get
            Return m_surveyCommonMsg1
        End Get
        Set(ByVal value As String)
            m_surveyCommonMsg1 = value
        End Set
    End Property

    Public Property SurveyCommonMsg2() As String
        Get
            Return m_surveyCommonMsg2
        End Get
        Set(ByVal value As String)
            m_surveyCommonMsg2 = value
        End Set
    End Property

    Public Property SurveyCommonMsg3() As String
        Get
            Return m_surveyCommonMsg3
        End Get
        Set(ByVal value As String)
            m_surveyCommonMsg3 = value
        End Set
    End Property

    Public Property SurveyCommonMsg4() As String
        Get
            Return m_surveyCommonMsg4
        End Get
        Set(ByVal value As String)
            m_surveyCommonMsg4 = value
        End Set
    End Property

    Public Property SurveyCommonMsg5() As String
        Get
            Return m_surveyCommonMsg5
        End Get
        Set(ByVal value As String)
            m_surveyCommonMsg5 = value
        End Set
    End Property

    ''' <summary>
    ''' Last of the six numbered messages. Assigning it does not touch Msg1 to Msg5.
    ''' </summary>
    Public Property SurveyCommonMsg6() As String
        Get
            Return m_surveyCommonMsg6
        End Get
        Set(ByVal value As String)
            m_surveyCommonMsg6 = value
        End Set
    End Property

    ''' <summary>
    ''' The only numbered status message in this group. The 1 in the name does not imply that
    ''' StatusMsg2 exists here.
    ''' </summary>
    Public Property SurveyCommonStatusMsg1() As String
        Get
            Return m_surveyCommonStatusMsg1
        End Get
        Set(ByVal value As String)
            m_surveyCommonStatusMsg1 = value
        End Set
    End Property

    ''' <summary>
    ''' Begins the data-column texts for date/time, the three currents, PF, voltage, energy, power,
    ''' cost, Co2 and kVArh. These hold words only, and no unit conversion or number formatting
    ''' happens in this code.
    ''' </summary>
    Public Property SurveyCommonDataDateTime() As String
        Get
            Return m_surveyCommonDataDateTime
        End Get
        Set(ByVal value As String)
            m_surveyCommonDataDateTime = value
        End Set
    End Property

    ''' <summary>
    ''' Current1, Current2 and Current3 each have their own field. Setting one current text leaves
    ''' the other two as they were.
    ''' </summary>
    Public Property SurveyCommonDataCurrent1() As String
        Get
            Return m_surveyCommonDataCurrent1
        End Get
        Set(ByVal value As String)
            m_surveyCommonDataCurrent1 = value
        End Set
    End Property

    Public Property SurveyCommonDataCurrent2() As String
        Get
            Return m_surveyCommonDataCurrent2
        End Get
        Set(ByVal value As String)
            m_surveyCommonDataCurrent2 = value
        End Set
    End Property

    Public Property SurveyCommonDataCurrent3() As String
        Get
            Return m_surveyCommonDataCurrent3
        End Get
        Set(ByVal value As String)
            m_surveyCommonDataCurrent3 = value
        End Set
    End Property

    ''' <summary>
    ''' The name uses the abbreviation PF as it stands. Like its neighbours, the property only
    ''' stores and returns a string.
    ''' </summary>
    Public Property SurveyCommonDataPF() As String
        Get
            Return m_surveyCommonDataPF
        End Get
        Set(ByVal value As String)
            m_surveyCommonDataPF = value
        End Set
    End Property

    Public Property SurveyCommonDataVoltage() As String
        Get
            Return m_surveyCommonDataVoltage
        End Get
        Set(ByVal value As String)
            m_surveyCommonDataVoltage = value
        End Set
    End Property

    Public Property SurveyCommonDataEnergy() As String
        Get
            Return m_surveyCommonDataEnergy
        End Get
        Set(ByVal value As String)
            m_surveyCommonDataEnergy = value
        End Set
    End Property

    Public Property SurveyCommonDataPower() As String
        Get
            Return m_surveyCommonDataPower
        End Get
        Set(ByVal value As String)
            m_surveyCommonDataPower = value
        End Set
    End Property

    Public Property SurveyCommonDataCost() As String
        Get
            Return m_surveyCommonDataCost
        End Get
        Set(ByVal value As String)
            m_surveyCommonDataCost = value
        End Set
    End Property

    Public Property SurveyCommonDataCo2() As String
        Get
            Return m_surveyCommonDataCo2
        End Get
        Set(ByVal value As String)
            m_surveyCommonDataCo2 = value
        End Set
    End Property

    ''' <summary>
    ''' The lower-case k in kVArh is part of the property and field names. Visual Basic ignores case
    ''' in identifiers, so a reference spelled SurveyCommonDataKVARH reaches this same property.
    ''' </summary>
    Public Property SurveyCommonDatakVArh() As String
        Get
            Return m_surveyCommonDatakVArh
        End Get
        Set(ByVal value As String)
            m_surveyCommonDatakVArh = value
        End Set
    End Property

    ''' <summary>
    ''' Begins the six tab captions: Chart, Summary, Data, Statistics, Cost and Alarm. They are
    ''' declared in a different order from the region title, but declaration order has no effect on
    ''' behaviour.
    ''' </summary>
    Public Property SurveyCommonTabChart() As String
        Get
            Return m_surveyCommonTabChart
        End Get
        Set(ByVal value As String)
            m_surveyCommonTabChart = value
        End Set
    End Property

    Public Property SurveyCommonTabSummary() As String
        Get
            Return m_surveyCommonTabSummary
        End Get
        Set(ByVal value As String)
            m_surveyCommonTabSummary = value
        End Set
    End Property

    Public Property SurveyCommonTabData() As String
        Get
            Return m_surveyCommonTabData
        End Get
        Set(ByVal value As String)
            m_surveyCommonTabData = value
        End Set
    End Property

    Public Property SurveyCommonTabStatistics() As String
        Get
            Return m_surveyCommonTabStatistics
        End Get
        Set(ByVal value As String)
            m_surveyCommonTabStatistics = value
        End Set
    End Property

    Public Property SurveyCommonTabCost() As String
        Get
            Return m_surveyCommonTabCost
        End Get
        Set(ByVal value As String)
            m_surveyCommonTabCost = value
        End Set
    End Property

    ''' <summary>
    ''' Alarm is the sixth and last tab caption. Its text is stored separately from the low and high
    ''' alarm texts that follow.
    ''' </summary>
    Public Property SurveyCommonTabAlarm() As String
        Get
            Return m_surveyCommonTabAlarm
        End Get
        Set(ByVal value As String)
            m_surveyCommonTabAlarm = value
        End Set
    End Property

    ''' <summary>
    ''' This field and the next are spelled with a capital S after m_, while the others use
    ''' m_survey. Because Visual Basic identifiers are case-insensitive, the case change does not
    ''' matter, but any other spelling difference would name a different field.
    ''' </summary>
    Public Property SurveyCommonLowAlarm() As String
        Get
            Return m_SurveyCommonLowAlarm
        End Get
        Set(ByVal value As String)
            m_SurveyCommonLowAlarm = value
        End Set
    End Property

    ''' <summary>
    ''' Pairs with SurveyCommonLowAlarm. The two are stored separately, so the high and low texts
    ''' can differ freely.
    ''' </summary>
    Public Property SurveyCommonHighAlarm() As String
        Get
            Return m_SurveyCommonHighAlarm
        End Get
        Set(ByVal value As String)
            m_SurveyCommonHighAlarm = value
        End Set
    End Property

    ''' <summary>
    ''' Begins ten cost-table texts: Description, From, To, CostRate, UnitCost, Energy, UnitEnergy,
    ''' Cost, UnitCurrency and Total. These are text only, and no rate or total is calculated here.
    ''' </summary>
    Public Property SurveyCommonCostDescription() As String
        Get
            Return m_surveyCommonCostDescription
        End Get
        Set(ByVal value As String)
            m_surveyCommonCostDescription = value
        End Set
    End Property

    Public Property SurveyCommonCostFrom() As String
        Get
            Return m_surveyCommonCostFrom
        End Get
        Set(ByVal value As String)
            m_surveyCommonCostFrom = value
        End Set
    End Property

    Public Property SurveyCommonCostTo() As String
        Get
            Return m_surveyCommonCostTo
        End Get
        Set(ByVal value As String)
            m_surveyCommonCostTo = value
        End Set
    End Property

    ''' <summary>
    ''' The doubled Cost in the name is kept as it stands. SurveyCommonCostCost further down is a
    ''' different property with its own field.
    ''' </summary>
    Public Property SurveyCommonCostCostRate() As String
        Get
            Return m_surveyCommonCostCostRate
        End Get
        Set(ByVal value As String)
            m_surveyCommonCostCostRate = value
        End Set
    End Property

    Public Property SurveyCommonCostUnitCost() As String
        Get
            Return m_surveyCommonCostUnitCost
        End Get
        Set(ByVal value As String)
            m_surveyCommonCostUnitCost = value
        End Set
    End Property

    Public Property SurveyCommonCostEnergy() As String
        Get
            Return m_surveyCommonCostEnergy
        End Get
        Set(ByVal value As String)
            m_surveyCommonCostEnergy = value
        End Set
    End Property

    Public Property SurveyCommonCostUnitEnergy() As String
        Get
            Return m_surveyCommonCostUnitEnergy
        End Get
        Set(ByVal value As String)
            m_surveyCommonCostUnitEnergy = value
        End Set
    End Property

    ''' <summary>
    ''' Distinct from SurveyCommonDataCost and SurveyCommonTabCost. Each of the three names stores
    ''' its own text, so changing one leaves the others alone.
    ''' </summary>
    Public Property SurveyCommonCostCost() As String
        Get
            Return m_surveyCommonCostCost
        End Get
        Set(ByVal value As String)
            m_surveyCommonCostCost = value
        End Set
    End Property

    Public Property SurveyCommonCostUnitCurrency() As String
        Get
            Return m_surveyCommonCostUnitCurrency
        End Get
        Set(ByVal value As String)
            m_surveyCommonCostUnitCurrency = value
        End Set
    End Property

    ''' <summary>
    ''' Total is stored as plain text. Nothing here adds up the cost entries or checks that they
    ''' match.
    ''' </summary>
    Public Property SurveyCommonCostTotal() As String
        Get
            Return m_surveyCommonCostTotal
        End Get
        Set(ByVal value As String)
            m_surveyCommonCostTotal = value
        End Set
    End Property

    ''' <summary>
    ''' ErrorMsg1 to ErrorMsg5 are five separate properties. Selecting a message by number means
    ''' choosing the property by name, since no lookup by index exists in this code.
    ''' </summary>
    Public Property SurveyCommonErrorMsg1() As String
        Get
            Return m_surveyCommonErrorMsg1
        End Get
        Set(ByVal value As String)
            m_surveyCommonErrorMsg1 = value
        End Set
    End Property

    Public Property SurveyCommonErrorMsg2() As String
        Get
            Return m_surveyCommonErrorMsg2
        End Get
        Set(ByVal value As String)
            m_surveyCommonErrorMsg2 = value
        End Set
    End Property

    Public Property SurveyCommonErrorMsg3() As String
        Get
            Return m_surveyCommonErrorMsg3
        End Get
        Set(ByVal value As String)
            m_surveyCommonErrorMsg3 = value
        End Set
    End Property

    Public Property SurveyCommonErrorMsg4() As String
        Get
            Return m_surveyCommonErrorMsg4
        End Get
        Set(ByVal value As String)
            m_surveyCommonErrorMsg4 = value
        End Set
    End Property

    ''' <summary>
    ''' Last of the five numbered error messages. Its text is stored independently of the Msg and
    ''' StatusMsg properties above.
    ''' </summary>
    Public Property SurveyCommonErrorMsg5() As String
        Get
            Return m_surveyCommonErrorMsg5
        End Get
        Set(ByVal value As String)
            m_surveyCommonErrorMsg5 = value
        End Set
    End Property


    ''' <summary>
    ''' A single text outside the numbered series. It closes the shared survey group.
    ''' </summary>
    Public Property SurveyCommonNewSurvey() As String
        Get
            Return m_surveyCommonNewSurvey
        End Get
        Set(ByVal value As String)
            m_surveyCommonNewSurvey = value
        End Set
    End Property

#End Region

#Region "Metering Point plus survey form"

    ''' <summary>
    ''' Begins the survey form texts. Each tool strip entry here keeps its own field, separate from
    ''' the similarly named SurveyView properties later on, so the two forms can show different
    ''' wording.
    ''' </summary>
    Public Property PlusSurveyZoominToolStripButtonTTT() As String
        Get
            Return m_plusSurveyZoominToolStripButtonTTT
        End Get
        Set(ByVal value As String)
            m_plusSurveyZoominToolStripButtonTTT = value
        End Set
    End Property

    Public Property PlusSurveyZoomOutToolStripButtonTTT() As String
        Get
            Return m_plusSurveyZoomOutToolStripButtonTTT
        End Get
        Set(ByVal value As String)
            m_plusSurveyZoomOutToolStripButtonTTT = value
        End Set
    End Property

    Public Property PlusSurveyCrossHairToolStripButtonTTT() As String
        Get
            Return m_plusSurveyCrossHairToolStripButtonTTT
        End Get
        Set(ByVal value As String)
            m_plusSurveyCrossHairToolStripButtonTTT = value
        End Set
    End Property

    Public Property PlusSurveyArrowToolStripButtonTTT() As String
        Get
            Return m_plusSurveyArrowToolStripButtonTTT
        End Get
        Set(ByVal value As String)
            m_plusSurveyArrowToolStripButtonTTT = value
        End Set
    End Property

    ''' <summary>
    ''' Options has two properties: this one, and PlusSurveyOptionsToolStripButtonTTT below. Each
    ''' has its own field, so assigning one leaves the other unchanged. Grid follows the same
    ''' pattern further down.
    ''' </summary>
    Public Property PlusSurveyOptionsToolStripButton() As String
        Get
            Return m_plusSurveyOptionsToolStripButton
        End Get
        Set(ByVal value As String)
            m_plusSurveyOptionsToolStripButton = value
        End Set
    End Property

    Public Property PlusSurveyOptionsToolStripButtonTTT() As String
        Get
            Return m_plusSurveyOptionsToolStripButtonTTT
        End Get
        Set(ByVal value As String)
            m_plusSurveyOptionsToolStripButtonTTT = value
        End Set
    End Property

    Public Property PlusSurveyAlarmsToolStripButtonTTT() As String
        Get
            Return m_plusSurveyAlarmsToolStripButtonTTT
        End Get
        Set(ByVal value As String)
            m_plusSurveyAlarmsToolStripButtonTTT = value
        End Set
    End Property

    ''' <summary>
    ''' Grid has both a plain and a TTT property, while Zoomin, ZoomOut, CrossHair, Arrow, Alarms,
    ''' ThreeD and PieChart have only the TTT form in this region.
    ''' </summary>
    Public Property PlusSurveyGridToolStripButton() As String
        Get
            Return m_plusSurveyGridToolStripButton
        End Get
        Set(ByVal value As String)
            m_plusSurveyGridToolStripButton = value
        End Set
    End Property

    Public Property PlusSurveyGridToolStripButtonTTT() As String
        Get
            Return m_plusSurveyGridToolStripButtonTTT
        End Get
        Set(ByVal value As String)
            m_plusSurveyGridToolStripButtonTTT = value
        End Set
    End Property

    Public Property PlusSurveyThreeDToolStripButtonTTT() As String
        Get
            Return m_plusSurveyThreeDToolStripButtonTTT
        End Get
        Set(ByVal value As String)
            m_plusSurveyThreeDToolStripButtonTTT = value
        End Set
    End Property

    Public Property PlusSurveyPieChartToolStripButtonTTT() As String
        Get
            Return m_plusSurveyPieChartToolStripButtonTTT
        End Get
        Set(ByVal value As String)
            m_plusSurveyPieChartToolStripButtonTTT = value
        End Set
    End Property

    ''' <summary>
    ''' Three numbered tool strip label texts follow. Each is a separate property with no shared
    ''' storage.
    ''' </summary>
    Public Property PlusSurveyToolStripLabel1() As String
        Get
            Return m_plusSurveyToolStripLabel1
        End Get
        Set(ByVal value As String)
            m_plusSurveyToolStripLabel1 = value
        End Set
    End Property

    Public Property PlusSurveyToolStripLabel2() As String
        Get
            Return m_plusSurveyToolStripLabel2
        End Get
        Set(ByVal value As String)
            m_plusSurveyToolStripLabel2 = value
        End Set
    End Property

    Public Property PlusSurveyToolStripLabel3() As String
        Get
            Return m_plusSurveyToolStripLabel3
        End Get
        Set(ByVal value As String)
            m_plusSurveyToolStripLabel3 = value
        End Set
    End Property

    ''' <summary>
    ''' The Y2 button and its C3, C2 and C1 check texts come before the Y1 set. That order, and the
    ''' descending C numbers, change nothing at run time.
    ''' </summary>
    Public Property PlusSurveyBtnY2() As String
        Get
            Return m_plusSurveyBtnY2
        End Get
        Set(ByVal value As String)
            m_plusSurveyBtnY2 = value
        End Set
    End Property

    Public Property PlusSurveyChkC3Y2() As String
        Get
            Return m_plusSurveyChkC3Y2
        End Get
        Set(ByVal value As String)
            m_plusSurveyChkC3Y2 = value
        End Set
    End Property

    Public Property PlusSurveyChkC2Y2() As String
        Get
            Return m_plusSurveyChkC2Y2
        End Get
        Set(ByVal value As String)
            m_plusSurveyChkC2Y2 = value
        End Set
    End Property

    Public Property PlusSurveyChkC1Y2() As String
        Get
            Return m_plusSurveyChkC1Y2
        End Get
        Set(ByVal value As String)
            m_plusSurveyChkC1Y2 = value
        End Set
    End Property

    ''' <summary>
    ''' The Y1 set mirrors the Y2 set name for name. The properties still store separate values, so
    ''' PlusSurveyChkC1Y1 and PlusSurveyChkC1Y2 can hold different texts.
    ''' </summary>
    Public Property PlusSurveyBtnY1() As String
        Get
            Return m_plusSurveyBtnY1
        End Get
        Set(ByVal value As String)
            m_plusSurveyBtnY1 = value
        End Set
    End Property

    Public Property PlusSurveyChkC3Y1() As String
        Get
            Return m_plusSurveyChkC3Y1
        End Get
        Set(ByVal value As String)
            m_plusSurveyChkC3Y1 = value
        End Set
    End Property

    Public Property PlusSurveyChkC2Y1() As String
        Get
            Return m_plusSurveyChkC2Y1
        End Get
        Set(ByVal value As String)
            m_plusSurveyChkC2Y1 = value
        End Set
    End Property

    Public Property PlusSurveyChkC1Y1() As String
        Get
            Return m_plusSurveyChkC1Y1
        End Get
        Set(ByVal value As String)
            m_plusSurveyChkC1Y1 = value
        End Set
    End Property

    ''' <summary>
    ''' Chart1 holds one string for the chart. No chart object is touched here.
    ''' </summary>
    Public Property PlusSurveyChart1() As String
        Get
            Return m_plusSurveyChart1
        End Get
        Set(ByVal value As String)
            m_plusSurveyChart1 = value
        End Set
    End Property

    ''' <summary>
    ''' Begins the eight HT column texts: Column1, Column2, Count, DateTime, Cost, Energy, Power and
    ''' Current. The SurveyView region has the same eight plus CO2HT.
    ''' </summary>
    Public Property PlusSurveyColumn1HT() As String
        Get
            Return m_plusSurveyColumn1HT
        End Get
        Set(ByVal value As String)
            m_plusSurveyColumn1HT = value
        End Set
    End Property

    Public Property PlusSurveyColumn2HT() As String
        Get
            Return m_plusSurveyColumn2HT
        End Get
        Set(ByVal value As String)
            m_plusSurveyColumn2HT = value
        End Set
    End Property

    ''' <summary>
    ''' PlusSurveyCountHT is a different property from PlusSurveyCount further down. Each keeps its
    ''' own field.
    ''' </summary>
    Public Property PlusSurveyCountHT() As String
        Get
            Return m_plusSurveyCountHT
        End Get
        Set(ByVal value As String)
            m_plusSurveyCountHT = value
        End Set
    End Property

    Public Property PlusSurveyDateTimeHT() As String
        Get
            Return m_plusSurveyDateTimeHT
        End Get
        Set(ByVal value As String)
            m_plusSurveyDateTimeHT = value
        End Set
    End Property

    Public Property PlusSurveyCostHT() As String
        Get
            Return m_plusSurveyCostHT
        End Get
        Set(ByVal value As String)
            m_plusSurveyCostHT = value
        End Set
    End Property

    Public Property PlusSurveyEnergyHT() As String
        Get
            Return m_plusSurveyEnergyHT
        End Get
        Set(ByVal value As String)
            m_plusSurveyEnergyHT = value
        End Set
    End Property

    Public Property PlusSurveyPowerHT() As String
        Get
            Return m_plusSurveyPowerHT
        End Get
        Set(ByVal value As String)
            m_plusSurveyPowerHT = value
        End Set
    End Property

    Public Property PlusSurveyCurrentHT() As String
        Get
            Return m_plusSurveyCurrentHT
        End Get
        Set(ByVal value As String)
            m_plusSurveyCurrentHT = value
        End Set
    End Property

    ''' <summary>
    ''' Button caption for recalculation. The property only stores the caption and performs no
    ''' recalculation.
    ''' </summary>
    Public Property PlusSurveyBtnRecalc() As String
        Get
            Return m_plusSurveyBtnRecalc
        End Get
        Set(ByVal value As String)
            m_plusSurveyBtnRecalc = value
        End Set
    End Property

    ''' <summary>
    ''' Label1, the two alarm check texts, Label2, Label3 and Text follow. Each is a stand-alone
    ''' string with its own field.
    ''' </summary>
    Public Property PlusSurveyLabel1() As String
        Get
            Return m_plusSurveyLabel1
        End Get
        Set(ByVal value As String)
            m_plusSurveyLabel1 = value
        End Set
    End Property

    ''' <summary>
    ''' The low and high alarm check texts here are separate from SurveyCommonLowAlarm and
    ''' SurveyCommonHighAlarm, so the same words must be assigned to both places if both are meant
    ''' to match.
    ''' </summary>
    Public Property PlusSurveyChkLowAlarm() As String
        Get
            Return m_plusSurveyChkLowAlarm
        End Get
        Set(ByVal value As String)
            m_plusSurveyChkLowAlarm = value
        End Set
    End Property

    Public Property PlusSurveyChkHighAlarm() As String
        Get
            Return m_plusSurveyChkHighAlarm
        End Get
        Set(ByVal value As String)
            m_plusSurveyChkHighAlarm = value
        End Set
    End Property

    Public Property PlusSurveyLabel2() As String
        Get
            Return m_plusSurveyLabel2
        End Get
        Set(ByVal value As String)
            m_plusSurveyLabel2 = value
        End Set
    End Property

    Public Property PlusSurveyLabel3() As String
        Get
            Return m_plusSurveyLabel3
        End Get
        Set(ByVal value As String)
            m_plusSurveyLabel3 = value
        End Set
    End Property

    ''' <summary>
    ''' The plain Text name is kept as it stands. It is an ordinary String property like the rest,
    ''' with no link to any control's Text.
    ''' </summary>
    Public Property PlusSurveyText() As String
        Get
            Return m_plusSurveyText
        End Get
        Set(ByVal value As String)
            m_plusSurveyText = value
        End Set
    End Property

    ''' <summary>
    ''' CboItem1 to CboItem5 are five fixed properties. A sixth entry would need a new field and
    ''' property pair, since there is no collection to append to.
    ''' </summary>
    Public Property PlusSurveyCboItem1() As String
        Get
            Return m_plusSurveyCboItem1
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboItem1 = value
        End Set
    End Property

    Public Property PlusSurveyCboItem2() As String
        Get
            Return m_plusSurveyCboItem2
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboItem2 = value
        End Set
    End Property

    Public Property PlusSurveyCboItem3() As String
        Get
            Return m_plusSurveyCboItem3
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboItem3 = value
        End Set
    End Property

    Public Property PlusSurveyCboItem4() As String
        Get
            Return m_plusSurveyCboItem4
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboItem4 = value
        End Set
    End Property

    Public Property PlusSurveyCboItem5() As String
        Get
            Return m_plusSurveyCboItem5
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboItem5 = value
        End Set
    End Property
    ''' <summary>
    ''' CboIntervalItem1 to CboIntervalItem8 are eight fixed properties, separate from the five
    ''' CboItem properties above.
    ''' </summary>
    Public Property PlusSurveyCboIntervalItem1() As String
        Get
            Return m_plusSurveyCboIntervalItem1
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboIntervalItem1 = value
        End Set
    End Property

    Public Property PlusSurveyCboIntervalItem2() As String
        Get
            Return m_plusSurveyCboIntervalItem2
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboIntervalItem2 = value
        End Set
    End Property

    Public Property PlusSurveyCboIntervalItem3() As String
        Get
            Return m_plusSurveyCboIntervalItem3
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboIntervalItem3 = value
        End Set
    End Property

    Public Property PlusSurveyCboIntervalItem4() As String
        Get
            Return m_plusSurveyCboIntervalItem4
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboIntervalItem4 = value
        End Set
    End Property

    Public Property PlusSurveyCboIntervalItem5() As String
        Get
            Return m_plusSurveyCboIntervalItem5
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboIntervalItem5 = value
        End Set
    End Property

    Public Property PlusSurveyCboIntervalItem6() As String
        Get
            Return m_plusSurveyCboIntervalItem6
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboIntervalItem6 = value
        End Set
    End Property

    Public Property PlusSurveyCboIntervalItem7() As String
        Get
            Return m_plusSurveyCboIntervalItem7
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboIntervalItem7 = value
        End Set
    End Property

    ''' <summary>
    ''' Last of the eight interval items. Reading it before any assignment returns whatever its
    ''' field currently holds, since no default is supplied in this code.
    ''' </summary>
    Public Property PlusSurveyCboIntervalItem8() As String
        Get
            Return m_plusSurveyCboIntervalItem8
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboIntervalItem8 = value
        End Set
    End Property


    ''' <summary>
    ''' Channel1 to Channel3 are three separate channel texts, each with its own field.
    ''' </summary>
    Public Property PlusSurveyChannel1() As String
        Get
            Return m_plusSurveyChannel1
        End Get
        Set(ByVal value As String)
            m_plusSurveyChannel1 = value
        End Set
    End Property

    Public Property PlusSurveyChannel2() As String
        Get
            Return m_plusSurveyChannel2
        End Get
        Set(ByVal value As String)
            m_plusSurveyChannel2 = value
        End Set
    End Property

    Public Property PlusSurveyChannel3() As String
        Get
            Return m_plusSurveyChannel3
        End Get
        Set(ByVal value As String)
            m_plusSurveyChannel3 = value
        End Set
    End Property
    ''' <summary>
    ''' Begins a run of single texts: Pulse, Count, Consumption, Simple, Advanced, View,
    ''' Description, Utility, Units, the two pulse ratios, Tariff, the factor texts, None and
    ''' LblInterval.
    ''' </summary>
    Public Property PlusSurveyPulse() As String
        Get
            Return m_plusSurveyPulse
        End Get
        Set(ByVal value As String)
            m_plusSurveyPulse = value
        End Set
    End Property
    ''' <summary>
    ''' Not the same as PlusSurveyCountHT. This name has no HT suffix and uses its own field.
    ''' </summary>
    Public Property PlusSurveyCount() As String
        Get
            Return m_plusSurveyCount
        End Get
        Set(ByVal value As String)
            m_plusSurveyCount = value
        End Set
    End Property
    Public Property PlusSurveyConsumption() As String
        Get
            Return m_plusSurveyConsumption
        End Get
        Set(ByVal value As String)
            m_plusSurveyConsumption = value
        End Set
    End Property
    ''' <summary>
    ''' Simple and Advanced are two independent strings. Nothing here makes them mutually exclusive
    ''' or links one to the other.
    ''' </summary>
    Public Property PlusSurveySimple() As String
        Get
            Return m_plusSurveySimple
        End Get
        Set(ByVal value As String)
            m_plusSurveySimple = value
        End Set
    End Property
    Public Property PlusSurveyAdvanced() As String
        Get
            Return m_plusSurveyAdvanced
        End Get
        Set(ByVal value As String)
            m_plusSurveyAdvanced = value
        End Set
    End Property
    Public Property PlusSurveyView() As String
        Get
            Return m_plusSurveyView
        End Get
        Set(ByVal value As String)
            m_plusSurveyView = value
        End Set
    End Property
    Public Property PlusSurveyDescription() As String
        Get
            Return m_plusSurveyDescription
        End Get
        Set(ByVal value As String)
            m_plusSurveyDescription = value
        End Set
    End Property
    Public Property PlusSurveyUtility() As String
        Get
            Return m_plusSurveyUtility
        End Get
        Set(ByVal value As String)
            m_plusSurveyUtility = value
        End Set
    End Property
    Public Property PlusSurveyUnits() As String
        Get
            Return m_plusSurveyUnits
        End Get
        Set(ByVal value As String)
            m_plusSurveyUnits = value
        End Set
    End Property
    ''' <summary>
    ''' Note the spelling Puls in this name and the next; references must use it exactly. The two
    ''' ratio texts are stored separately, and nothing here relates their values, so storing a label
    ''' in one leaves the other unchanged.
    ''' </summary>
    Public Property PlusSurveyPulsPerUnit() As String
        Get
            Return m_plusSurveyPulsPerUnit
        End Get
        Set(ByVal value As String)
            m_plusSurveyPulsPerUnit = value
        End Set
    End Property
    Public Property PlusSurveyUnitsPerPuls() As String
        Get
            Return m_plusSurveyUnitsPerPuls
        End Get
        Set(ByVal value As String)
            m_plusSurveyUnitsPerPuls = value
        End Set
    End Property
    Public Property PlusSurveyTariff() As String
        Get
            Return m_plusSurveyTariff
        End Get
        Set(ByVal value As String)
            m_plusSurveyTariff = value
        End Set
    End Property
    ''' <summary>
    ''' Co2Factor stores words only. No factor value is parsed or applied in this code.
    ''' </summary>
    Public Property PlusSurveyCo2Factor() As String
        Get
            Return m_plusSurveyCo2Factor
        End Get
        Set(ByVal value As String)
            m_plusSurveyCo2Factor = value
        End Set
    End Property
    ''' <summary>
    ''' CalorificValue and CalorificValueFactor further down are different properties with different
    ''' fields.
    ''' </summary>
    Public Property PlusSurveyCalorificValue() As String
        Get
            Return m_plusSurveyCalorificValue
        End Get
        Set(ByVal value As String)
            m_plusSurveyCalorificValue = value
        End Set
    End Property
    ''' <summary>
    ''' MeterFactor, StandardUnitFactor and CalorificValueFactor are three unrelated text slots.
    ''' Nothing combines them.
    ''' </summary>
    Public Property PlusSurveyMeterFactor() As String
        Get
            Return m_plusSurveyMeterFactor
        End Get
        Set(ByVal value As String)
            m_plusSurveyMeterFactor = value
        End Set
    End Property
    Public Property PlusSurveyStandardUnitFactor() As String
        Get
            Return m_plusSurveyStandardUnitFactor
        End Get
        Set(ByVal value As String)
            m_plusSurveyStandardUnitFactor = value
        End Set
    End Property

    Public Property PlusSurveyCalorificValueFactor() As String
        Get
            Return m_plusSurveyCalorificValueFactor
        End Get
        Set(ByVal value As String)
            m_plusSurveyCalorificValueFactor = value
        End Set
    End Property

    ''' <summary>
    ''' None is an ordinary text property. Storing an empty string here is allowed, because the
    ''' setter does no checking.
    ''' </summary>
    Public Property PlusSurveyNone() As String
        Get
            Return m_plusSurveyNone
        End Get
        Set(ByVal value As String)
            m_plusSurveyNone = value
        End Set
    End Property
    ''' <summary>
    ''' The interval label text is distinct from the eight CboIntervalItem texts above.
    ''' </summary>
    Public Property PlusSurveyLblInterval() As String
        Get
            Return m_plusSurveyLblInterval
        End Get
        Set(ByVal value As String)
            m_plusSurveyLblInterval = value
        End Set
    End Property
    ''' <summary>
    ''' Begins twelve alarm combo texts arranged as three sets, CboAlarm1 to CboAlarm3, of four
    ''' items each. Every one of the twelve has its own field, so equal wording across sets has to
    ''' be assigned to each set separately.
    ''' </summary>
    Public Property PlusSurveyCboAlarm1Item1() As String
        Get
            Return m_plusSurveyCboAlarm1Item1
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboAlarm1Item1 = value
        End Set
    End Property
    Public Property PlusSurveyCboAlarm1Item2() As String
        Get
            Return m_plusSurveyCboAlarm1Item2
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboAlarm1Item2 = value
        End Set
    End Property
    Public Property PlusSurveyCboAlarm1Item3() As String
        Get
            Return m_plusSurveyCboAlarm1Item3
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboAlarm1Item3 = value
        End Set
    End Property
    Public Property PlusSurveyCboAlarm1Item4() As String
        Get
            Return m_plusSurveyCboAlarm1Item4
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboAlarm1Item4 = value
        End Set
    End Property
    ''' <summary>
    ''' The second alarm set repeats the four-item pattern. Its values are independent of CboAlarm1.
    ''' </summary>
    Public Property PlusSurveyCboAlarm2Item1() As String
        Get
            Return m_plusSurveyCboAlarm2Item1
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboAlarm2Item1 = value
        End Set
    End Property
    Public Property PlusSurveyCboAlarm2Item2() As String
        Get
            Return m_plusSurveyCboAlarm2Item2
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboAlarm2Item2 = value
        End Set
    End Property
    Public Property PlusSurveyCboAlarm2Item3() As String
        Get
            Return m_plusSurveyCboAlarm2Item3
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboAlarm2Item3 = value
        End Set
    End Property
    Public Property PlusSurveyCboAlarm2Item4() As String
        Get
            Return m_plusSurveyCboAlarm2Item4
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboAlarm2Item4 = value
        End Set
    End Property
    ''' <summary>
    ''' The third and last alarm set. It also has four items, each with separate storage.
    ''' </summary>
    Public Property PlusSurveyCboAlarm3Item1() As String
        Get
            Return m_plusSurveyCboAlarm3Item1
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboAlarm3Item1 = value
        End Set
    End Property
    Public Property PlusSurveyCboAlarm3Item2() As String
        Get
            Return m_plusSurveyCboAlarm3Item2
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboAlarm3Item2 = value
        End Set
    End Property
    Public Property PlusSurveyCboAlarm3Item3() As String
        Get
            Return m_plusSurveyCboAlarm3Item3
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboAlarm3Item3 = value
        End Set
    End Property
    Public Property PlusSurveyCboAlarm3Item4() As String
        Get
            Return m_plusSurveyCboAlarm3Item4
        End Get
        Set(ByVal value As String)
            m_plusSurveyCboAlarm3Item4 = value
        End Set
    End Property
    ''' <summary>
    ''' CellValid1 to CellValid8 are eight fixed message texts. They only store strings and do not
    ''' validate any cell themselves.
    ''' </summary>
    Public Property PlusSurveyCellValid1() As String
        Get
            Return m_plusSurveyCellValid1
        End Get
        Set(ByVal value As String)
            m_plusSurveyCellValid1 = value
        End Set
    End Property

    Public Property PlusSurveyCellValid2() As String
        Get
            Return m_plusSurveyCellValid2
        End Get
        Set(ByVal value As String)
            m_plusSurveyCellValid2 = value
        End Set
    End Property
    Public Property PlusSurveyCellValid3() As String
        Get
            Return m_plusSurveyCellValid3
        End Get
        Set(ByVal value As String)
            m_plusSurveyCellValid3 = value
        End Set
    End Property
    Public Property PlusSurveyCellValid4() As String
        Get
            Return m_plusSurveyCellValid4
        End Get
        Set(ByVal value As String)
            m_plusSurveyCellValid4 = value
        End Set
    End Property
    Public Property PlusSurveyCellValid5() As String
        Get
            Return m_plusSurveyCellValid5
        End Get
        Set(ByVal value As String)
            m_plusSurveyCellValid5 = value
        End Set
    End Property
    Public Property PlusSurveyCellValid6() As String
        Get
            Return m_plusSurveyCellValid6
        End Get
        Set(ByVal value As String)
            m_plusSurveyCellValid6 = value
        End Set
    End Property
    Public Property PlusSurveyCellValid7() As String
        Get
            Return m_plusSurveyCellValid7
        End Get
        Set(ByVal value As String)
            m_plusSurveyCellValid7 = value
        End Set
    End Property
    ''' <summary>
    ''' Last of the eight CellValid texts. Adding a ninth would need its own field and property
    ''' pair.
    ''' </summary>
    Public Property PlusSurveyCellValid8() As String
        Get
            Return m_plusSurveyCellValid8
        End Get
        Set(ByVal value As String)
            m_plusSurveyCellValid8 = value
        End Set
    End Property

#End Region

#Region "Metering Point plus Survey Data form"

    ''' <summary>
    ''' Begins the survey data form texts. Their names parallel the PlusSurvey tool strip entries,
    ''' but the fields are separate, so assigning PlusSurveyGridToolStripButton does not change
    ''' SurveyViewGridToolStripButton.
    ''' </summary>
    Public Property SurveyViewZoominToolStripButtonTTT() As String
        Get
            Return m_surveyViewZoominToolStripButtonTTT
        End Get
        Set(ByVal value As String)
            m_surveyViewZoominToolStripButtonTTT = value
        End Set
    End Property

    Public Property SurveyViewZoomOutToolStripButtonTTT() As String
        Get
            Return m_surveyViewZoomOutToolStripButtonTTT
        End Get
        Set(ByVal value As String)
            m_surveyViewZoomOutToolStripButtonTTT = value
        End Set
    End Property

    Public Property SurveyViewCrossHairToolStripButtonTTT() As String
        Get
            Return m_surveyViewCrossHairToolStripButtonTTT
        End Get
        Set(ByVal value As String)
            m_surveyViewCrossHairToolStripButtonTTT = value
        End Set
    End Property

    Public Property SurveyViewArrowToolStripButtonTTT() As String
        Get
            Return m_surveyViewArrowToolStripButtonTTT
        End Get
        Set(ByVal value As String)
            m_surveyViewArrowToolStripButtonTTT = value
        End Set
    End Property

    ''' <summary>
    ''' Options again has both a plain and a TTT property here. The two are stored independently,
    ''' just like the matching pair in the survey form region.
    ''' </summary>
    Public Property SurveyViewOptionsToolStripButton() As String
        Get
            Return m_surveyViewOptionsToolStripButton
        End Get
        Set(ByVal value As String)
            m_surveyViewOptionsToolStripButton = value
        End Set
    End Property

    Public Property SurveyViewOptionsToolStripButtonTTT() As String
        Get
            Return m_surveyViewOptionsToolStripButtonTTT
        End Get
        Set(ByVal value As String)
            m_surveyViewOptionsToolStripButtonTTT = value
        End Set
    End Property

    Public Property SurveyViewAlarmsToolStripButtonTTT() As String
        Get
            Return m_surveyViewAlarmsToolStripButtonTTT
        End Get
        Set(ByVal value As String)
            m_surveyViewAlarmsToolStripButtonTTT = value
        End Set
    End Property

    Public Property SurveyViewGridToolStripButton() As String
        Get
            Return m_surveyViewGridToolStripButton
        End Get
        Set(ByVal value As String)
            m_surveyViewGridToolStripButton = value
        End Set
    End Property

    Public Property SurveyViewGridToolStripButtonTTT() As String
        Get
            Return m_surveyViewGridToolStripButtonTTT
        End Get
        Set(ByVal value As String)
            m_surveyViewGridToolStripButtonTTT = value
        End Set
    End Property

    ''' <summary>
    ''' LblCoords appears only in this region. The survey form region has no coordinate text.
    ''' </summary>
    Public Property SurveyViewLblCoords() As String
        Get
            Return m_surveyViewLblCoords
        End Get
        Set(ByVal value As String)
            m_surveyViewLblCoords = value
        End Set
    End Property

    ''' <summary>
    ''' Begins the nine HT column texts for this form, the eight found in the survey form plus
    ''' CO2HT.
    ''' </summary>
    Public Property SurveyViewColumn1HT() As String
        Get
            Return m_surveyViewColumn1HT
        End Get
        Set(ByVal value As String)
            m_surveyViewColumn1HT = value
        End Set
    End Property

    Public Property SurveyViewColumn2HT() As String
        Get
            Return m_surveyViewColumn2HT
        End Get
        Set(ByVal value As String)
            m_surveyViewColumn2HT = value
        End Set
    End Property

    Public Property SurveyViewCountHT() As String
        Get
            Return m_surveyViewCountHT
        End Get
        Set(ByVal value As String)
            m_surveyViewCountHT = value
        End Set
    End Property

    Public Property SurveyViewDateTimeHT() As String
        Get
            Return m_surveyViewDateTimeHT
        End Get
        Set(ByVal value As String)
            m_surveyViewDateTimeHT = value
        End Set
    End Property

    Public Property SurveyViewCostHT() As String
        Get
            Return m_surveyViewCostHT
        End Get
        Set(ByVal value As String)
            m_surveyViewCostHT = value
        End Set
    End Property

    Public Property SurveyViewEnergyHT() As String
        Get
            Return m_surveyViewEnergyHT
        End Get
        Set(ByVal value As String)
            m_surveyViewEnergyHT = value
        End Set
    End Property

    Public Property SurveyViewPowerHT() As String
        Get
            Return m_surveyViewPowerHT
        End Get
        Set(ByVal value As String)
            m_surveyViewPowerHT = value
        End Set
    End Property

    Public Property SurveyViewCurrentHT() As String
        Get
            Return m_surveyViewCurrentHT
        End Get
        Set(ByVal value As String)
            m_surveyViewCurrentHT = value
        End Set
    End Property

    ''' <summary>
    ''' CO2HT uses capital O in its name, while other properties spell Co2. Visual Basic matches
    ''' identifiers regardless of case, so the difference only affects how the name reads.
    ''' </summary>
    Public Property SurveyViewCO2HT() As String
        Get
            Return m_surveyViewCO2HT
        End Get
        Set(ByVal value As String)
            m_surveyViewCO2HT = value
        End Set
    End Property

    ''' <summary>
    ''' Separate from PlusSurveyBtnRecalc. Each form's recalc caption keeps its own field.
    ''' </summary>
    Public Property SurveyViewBtnRecalc() As String
        Get
            Return m_surveyViewBtnRecalc
        End Get
        Set(ByVal value As String)
            m_surveyViewBtnRecalc = value
        End Set
    End Property

    Public Property SurveyViewLabel1() As String
        Get
            Return m_surveyViewLabel1
        End Get
        Set(ByVal value As String)
            m_surveyViewLabel1 = value
        End Set
    End Property

    ''' <summary>
    ''' These alarm check texts are separate from the survey form's PlusSurveyChkLowAlarm and
    ''' PlusSurveyChkHighAlarm.
    ''' </summary>
    Public Property SurveyViewChkLowAlarm() As String
        Get
            Return m_surveyViewChkLowAlarm
        End Get
        Set(ByVal value As String)
            m_surveyViewChkLowAlarm = value
        End Set
    End Property

    Public Property SurveyViewChkHighAlarm() As String
        Get
            Return m_surveyViewChkHighAlarm
        End Get
        Set(ByVal value As String)
            m_surveyViewChkHighAlarm = value
        End Set
    End Property

    Public Property SurveyViewLabel2() As String
        Get
            Return m_surveyViewLabel2
        End Get
        Set(ByVal value As String)
            m_surveyViewLabel2 = value
        End Set
    End Property

    Public Property SurveyViewText() As String
        Get
            Return m_surveyViewText
        End Get
        Set(ByVal value As String)
            m_surveyViewText = value
        End Set
    End Property

    ''' <summary>
    ''' Begins the supply texts: ThreePhase, SinglePhase, Supply, Voltage, PowerFactor,
    ''' PhaseImbalanceFactor and CTRatio. These are words only, and no electrical value is
    ''' calculated or checked here.
    ''' </summary>
    Public Property SurveyViewThreePhase() As String
        Get
            Return m_surveyViewThreePhase
        End Get
        Set(ByVal value As String)
            m_surveyViewThreePhase = value
        End Set
    End Property

    Public Property SurveyViewSinglePhase() As String
        Get
            Return m_surveyViewSinglePhase
        End Get
        Set(ByVal value As String)
            m_surveyViewSinglePhase = value
        End Set
    End Property

    Public Property SurveyViewSupply() As String
        Get
            Return m_surveyViewSupply
        End Get
        Set(ByVal value As String)
            m_surveyViewSupply = value
        End Set
    End Property

    ''' <summary>
    ''' Distinct from SurveyCommonDataVoltage. The two voltage texts can hold different wording
    ''' because each writes its own field.
    ''' </summary>
    Public Property SurveyViewVoltage() As String
        Get
            Return m_surveyViewVoltage
        End Get
        Set(ByVal value As String)
            m_surveyViewVoltage = value
        End Set
    End Property

    Public Property SurveyViewPowerFactor() As String
        Get
            Return m_surveyViewPowerFactor
        End Get
        Set(ByVal value As String)
            m_surveyViewPowerFactor = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the caption only. The imbalance factor itself is not derived here.
    ''' </summary>
    Public Property SurveyViewPhaseImbalanceFactor() As String
        Get
            Return m_surveyViewPhaseImbalanceFactor
        End Get
        Set(ByVal value As String)
            m_surveyViewPhaseImbalanceFactor = value
        End Set
    End Property

    Public Property SurveyViewCTRatio() As String
        Get
            Return m_surveyViewCTRatio
        End Get
        Set(ByVal value As String)
            m_surveyViewCTRatio = value
        End Set
    End Property
    ''' <summary>
    ''' This region has a single error message text, unlike the five numbered ones in the shared
    ''' survey group.
    ''' </summary>
    Public Property SurveyViewErrorMsg1() As String
        Get
            Return m_surveyViewErrorMsg1
        End Get
        Set(ByVal value As String)
            m_surveyViewErrorMsg1 = value
        End Set
    End Property
#End Region

#Region "SysInfo translations "

    ''' <summary>
    ''' Begins the six system information texts: three numbered labels and the Windows name, Windows
    ''' version and UAC labels. This code reads no operating system details; it only stores the
    ''' captions.
    ''' </summary>
    Public Property SysInfoLabel1() As String
        Get
            Return m_sysInfoLabel1
        End Get
        Set(ByVal value As String)
            m_sysInfoLabel1 = value
        End Set
    End Property

    Public Property SysInfoLabel2() As String
        Get
            Return m_sysInfoLabel2
        End Get
        Set(ByVal value As String)
            m_sysInfoLabel2 = value
        End Set
    End Property

    Public Property SysInfoLabel3() As String
        Get
            Return m_sysInfoLabel3
        End Get
        Set(ByVal value As String)
            m_sysInfoLabel3 = value
        End Set
    End Property

    ''' <summary>
    ''' The Windows name and version label texts are separate properties. Assigning one leaves the
    ''' other unchanged.
    ''' </summary>
    Public Property SysInfoLblWinName() As String
        Get
            Return m_sysInfoLblWinName
        End Get
        Set(ByVal value As String)
            m_sysInfoLblWinName = value
        End Set
    End Property

    Public Property SysInfoLblWinVersion() As String
        Get
            Return m_sysInfoLblWinVersion
        End Get
        Set(ByVal value As String)
            m_sysInfoLblWinVersion = value
        End Set
    End Property

    ''' <summary>
    ''' The UAC label is the last property of the class part. Like every other property here, it
    ''' returns exactly the string last assigned.
    ''' </summary>
    Public Property SysInfoLblUAC() As String
        Get
            Return m_sysInfoLblUAC
        End Get
        Set(ByVal value As String)
            m_sysInfoLblUAC = value
        End Set
    End Property

#End Region

End Class
