''' <summary>
''' Describes one time band of a tariff: its rate, its unit (CostPer), its start and end times, and
''' running cost and consumption totals. Applies checks whether the time of day of a moment falls
''' inside the band by comparing seconds since midnight, ignoring the counter's date.
''' cTariff.GetCost uses Applies and then adds into Cost and Consumption. Clone copies the settings
''' but resets the totals. The constructor reads the current language so that a new item gets a
''' localised default description.
''' </summary>
Public Class cTariffItem
    Private mnNumber As Integer   ' used only for reference when populating lists
    Private mdblCost As Double
    Private mdblConsumption As Double
    Private mstrDescription As String
    Private msngCostRate As Single
    Private mdatStartTime As Date
    Private mdatEndTime As Date
    Private m_sCostPer As String

    Private m_AppStrings As ApplicationStrings
    Private ReadOnly Property AppStrings() As ApplicationStrings
        Get
            Return m_AppStrings
        End Get
    End Property
    Public Property Number() As Integer

        Get
            Return mnNumber
        End Get
        Set(ByVal Value As Integer)
            mnNumber = Value
        End Set
    End Property
    Public Property Consumption() As Double
        Get
            Return mdblConsumption
        End Get
        Set(ByVal Value As Double)
            mdblConsumption = Value
        End Set
    End Property
    Public Property Cost() As Double
        Get
            Return mdblCost
        End Get
        Set(ByVal Value As Double)
            mdblCost = Value
        End Set
    End Property
    Public Property Description() As String
        Get
            Return mstrDescription
        End Get
        Set(ByVal Value As String)
            mstrDescription = Value
        End Set
    End Property
    Public Property CostPer() As String
        Get
            ' In VB, comparing with String.Empty is also true for Nothing, so an unset unit reads
            ' as "kWh".
            If Me.m_sCostPer = String.Empty Then
                Return "kWh"
            End If
            Return Me.m_sCostPer
        End Get
        Set(ByVal value As String)
            Me.m_sCostPer = value
        End Set
    End Property
    Public Property CostRate() As Single
        Get
            Return msngCostRate
        End Get
        Set(ByVal Value As Single)
            msngCostRate = Value
        End Set
    End Property
    Public Property StartTime() As Date
        Get
            Return mdatStartTime
        End Get
        Set(ByVal Value As Date)
            mdatStartTime = Value
        End Set
    End Property
    Public Property EndTime() As Date
        Get
            Return mdatEndTime
        End Get
        Set(ByVal Value As Date)
            mdatEndTime = Value
        End Set
    End Property
    Public Function Applies(ByVal datCounter As Date) As Boolean
        'create longs as seconds only
        Dim lItemStart As Long = CType(Me.mdatStartTime.ToOADate * 86400.0, Long)
        Dim lItemEnd As Long = CType(Me.mdatEndTime.ToOADate * 86400.0, Long)

        ' An end of midnight (0) means the end of the day. Example: 22:00 to 00:00 becomes 79200
        ' to 86400.
        If lItemEnd = 0 Then lItemEnd = 86400

        Dim lCounter As Long = CType((datCounter.ToOADate - Int(datCounter.ToOADate)) * 86400.0, Long)
        ' Midnight counts as 86400, so it falls into a band ending at midnight. For a band 00:00
        ' to 07:00 (0 to 25200), 86400 is not at or below 25200, so that band does not apply at
        ' midnight.
        If lCounter = 0 Then lCounter = 86400

        If lItemEnd < lItemStart Then
            'case where start time = 16:00 and end time = 9:00
            If lCounter > lItemStart Or lCounter <= lItemEnd Then
                Applies = True
            Else
                Applies = False
            End If

        Else
            'normal case
            'check if time counter is within the tariff's range
            If lCounter > lItemStart And lCounter <= lItemEnd Then
                Applies = True
            Else
                Applies = False
            End If

        End If

    End Function

    Public Function Clone() As cTariffItem
        Dim oNew As New cTariffItem

        With oNew
            .Number = Me.mnNumber
            .Description = Me.mstrDescription
            .StartTime = Me.mdatStartTime
            .EndTime = Me.mdatEndTime
            .CostRate = Me.msngCostRate
            ' The clone starts with zero totals, whatever this item has built up.
            .Consumption = 0.0
            .Cost = 0.0
            ' Copies the raw field, so an unset unit stays unset and still reads as "kWh".
            .CostPer = Me.m_sCostPer
        End With

        Return oNew
    End Function
    Public Sub New()
        Me.m_AppStrings = GarviFen.LanguageLibrary.CurrentLanguage
        Me.mstrDescription = Me.AppStrings.TariffNewTariffItem

    End Sub

End Class
