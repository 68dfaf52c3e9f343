' Holds the settings of one pulse-counting meter channel and turns them into per-pulse multipliers
' for consumption, energy and CO2. Most properties only store and return their private field.
' UnitsPerPulse has no field of its own and is worked out from PulsesPerUnit, so setting either
' one changes the other. Each multiplier function builds on the one before it, so a factor that is
' never set stays at zero and zeroes every multiplier that uses it.
Option Strict Off
Option Explicit On

Public Class cPulseChannel

    Private m_ID As String
    Private m_TariffID As Long
    Private m_Description As String
    Private m_Utility As String
    Private m_Units As String
    Private m_StandardUnitsFactor As Double
    Private m_PulsesPerUnit As Double
    Private m_CalorificValue As Double
    Private m_CalorificValuekWhFactor As Double
    Private m_MeterFactor As Double
    Private m_CO2Factor As Double

    ''' <summary>
    ''' ID is typed Object but stored in a String field. Under Option Strict Off the setter converts
    ''' the value implicitly, so setting 5 stores "5" and the getter returns a String.
    ''' </summary>
    Public Property ID() As Object
        Get
            ID = m_ID
        End Get
        Set(ByVal value As Object)
            m_ID = value
        End Set
    End Property

    Public Property TariffID() As Long
        Get
            TariffID = m_TariffID
        End Get
        Set(ByVal Value As Long)
            m_TariffID = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Description = m_Description
        End Get
        Set(ByVal Value As String)
            m_Description = Value
        End Set
    End Property


    Public Property Utility() As String
        Get
            Utility = m_Utility
        End Get
        Set(ByVal Value As String)
            m_Utility = Value
        End Set
    End Property

    Public Property Units() As String
        Get
            Units = m_Units
        End Get
        Set(ByVal Value As String)
            m_Units = Value
        End Set
    End Property

    Public Property StandardUnitsFactor() As Double
        Get
            StandardUnitsFactor = m_StandardUnitsFactor
        End Get
        Set(ByVal Value As Double)
            m_StandardUnitsFactor = Value
        End Set
    End Property

    Public Property PulsesPerUnit() As Double
        Get
            PulsesPerUnit = m_PulsesPerUnit
        End Get
        Set(ByVal Value As Double)
            m_PulsesPerUnit = Value
        End Set
    End Property

    ''' <summary>
    ''' Reciprocal of PulsesPerUnit, e.g. 4 pulses per unit gives 0.25. A zero or negative
    ''' PulsesPerUnit, including the unset default, returns 1 and avoids a division by zero.
    ''' </summary>
    Public Property UnitsPerPulse() As Double
        Get
            If (m_PulsesPerUnit > 0) Then
                UnitsPerPulse = 1.0# / m_PulsesPerUnit
            Else
                UnitsPerPulse = 1.0#
            End If
        End Get
        Set(ByVal Value As Double)
            ' Stores the reciprocal, so setting 0.01 makes PulsesPerUnit 100. A value that is not
            ' positive sets PulsesPerUnit to 1.
            If (Value > 0) Then
                m_PulsesPerUnit = 1.0# / Value
            Else
                m_PulsesPerUnit = 1.0#
            End If
        End Set
    End Property

    Public Property CalorificValue() As Double
        Get
            CalorificValue = m_CalorificValue
        End Get
        Set(ByVal Value As Double)
            m_CalorificValue = Value
        End Set
    End Property

    Public Property CalorificValuekWhFactor() As Double
        Get
            CalorificValuekWhFactor = m_CalorificValuekWhFactor
        End Get
        Set(ByVal Value As Double)
            m_CalorificValuekWhFactor = Value
        End Set
    End Property

    Public Property MeterFactor() As Double
        Get
            MeterFactor = m_MeterFactor
        End Get
        Set(ByVal Value As Double)
            m_MeterFactor = Value
        End Set
    End Property

    Public Property CO2Factor() As Double
        Get
            CO2Factor = m_CO2Factor
        End Get
        Set(ByVal Value As Double)
            m_CO2Factor = Value
        End Set
    End Property

    ''' <summary>
    ''' With 100 pulses per unit and a MeterFactor of 2, each pulse counts as 0.01 × 2 = 0.02 units.
    ''' </summary>
    Public Function PulseMultiplierForConsumption() As Double
        PulseMultiplierForConsumption = UnitsPerPulse * MeterFactor
    End Function
    Public Function PulseMultiplierForEnergy() As Double
        ' Extends the consumption chain by the unit and calorific conversions. All terms are
        ' multiplied together, so any one left at zero makes the result zero.
        PulseMultiplierForEnergy = UnitsPerPulse * MeterFactor * StandardUnitsFactor * CalorificValue * CalorificValuekWhFactor
    End Function
    Public Function PulseMultiplierForCO2() As Double
        ' Calls the energy multiplier rather than repeating its terms, so the CO2 result follows
        ' any change to that chain.
        PulseMultiplierForCO2 = PulseMultiplierForEnergy() * CO2Factor
    End Function
End Class
