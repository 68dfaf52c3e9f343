' Holds application option settings with their defaults, and Clone gives a separate copy of them.
' Setting CommsLogging also pushes the value to gobjCommsLog whenever that object exists, so the
' flag there follows this option.
Option Strict On
Option Explicit On 

Public Class cOptions

    ''' <summary>
    ''' Each value is fixed explicitly, so a stored ChartStartView number keeps its meaning even if
    ''' the members are reordered.
    ''' </summary>
    Public Enum SurveyView
        FullSurvey = 0
        Week = 1
        Day = 2
    End Enum

    Private mnDataAggregationSecs As Integer
    Private mChartStartView As SurveyView

    Private mbCommsLogging As Boolean
    Private mbStartupLogging As Boolean
    Private mbStartupScan As Boolean
    Private mbNameFileAsSurvey As Boolean
    Private m_sLanguage As String

    ''' <summary>
    ''' StartupLogging and StartupScan are not set here and so start False. DataAggregationSecs
    ''' starts at -1.
    ''' </summary>
    Public Sub New()
        m_sLanguage = "English"
        mChartStartView = SurveyView.FullSurvey
        mnDataAggregationSecs = -1
        mbCommsLogging = False
        mbNameFileAsSurvey = True
    End Sub

    Public Property Language() As String
        Get
            Language = m_sLanguage
        End Get
        Set(value As String)
            m_sLanguage = value
        End Set
    End Property

    Public Property CommsLogging() As Boolean
        Get
            CommsLogging = mbCommsLogging
        End Get
        Set(ByVal value As Boolean)
            mbCommsLogging = value
            ' This is skipped while gobjCommsLog is Nothing, so setting the option before that
            ' object exists only stores it. This class does not later copy the stored value
            ' across.
            If gobjCommsLog IsNot Nothing Then
                gobjCommsLog.FlaggedOn = value
            End If
        End Set
    End Property

    Public Property NameFileAsSurvey() As Boolean
        Get
            NameFileAsSurvey = mbNameFileAsSurvey
        End Get
        Set(ByVal value As Boolean)
            mbNameFileAsSurvey = value
        End Set
    End Property

    Public Property StartupLogging() As Boolean
        Get
            StartupLogging = mbStartupLogging
        End Get
        Set(ByVal value As Boolean)
            mbStartupLogging = value
        End Set
    End Property

    Public Property StartupScan() As Boolean
        Get
            StartupScan = mbStartupScan
        End Get
        Set(ByVal value As Boolean)
            mbStartupScan = value
        End Set
    End Property

    Public Property ChartStartView() As SurveyView
        Get
            ChartStartView = mChartStartView
        End Get
        Set(ByVal value As SurveyView)
            mChartStartView = value
        End Set
    End Property

    Public Property DataAggregationSecs() As Integer
        Get
            DataAggregationSecs = mnDataAggregationSecs
        End Get
        Set(ByVal value As Integer)
            mnDataAggregationSecs = value
        End Set
    End Property

    ''' <summary>
    ''' Copying goes through the property setters, so cloning also sets gobjCommsLog.FlaggedOn to
    ''' the copied CommsLogging value when that object exists. The constructor runs first and then
    ''' all seven fields are overwritten, so the clone matches the source in every setting.
    ''' </summary>
    Public Function Clone() As cOptions
        Clone = New cOptions
        With Clone
            .ChartStartView = mChartStartView
            .CommsLogging = mbCommsLogging
            .DataAggregationSecs = mnDataAggregationSecs
            .NameFileAsSurvey = mbNameFileAsSurvey
            .StartupLogging = mbStartupLogging
            .StartupScan = mbStartupScan
            .Language = m_sLanguage
        End With
    End Function

End Class
