''' <summary>
''' A start and end date handed to a BackgroundWorker as one argument.
''' </summary>
Public Class cDatePair

    Private m_StartDate As Date
    Private m_EndDate As Date

    Public Sub New(ByVal StartDate As Date, ByVal EndDate As Date)
        m_StartDate = StartDate
        m_EndDate = EndDate
    End Sub

    Public ReadOnly Property StartDate() As Date
        Get
            Return m_StartDate
        End Get
    End Property

    Public ReadOnly Property EndDate() As Date
        Get
            Return m_EndDate
        End Get
    End Property

End Class
